/*
 * Turns a scanned code or a chosen item id into one priced row in dtitem, then adds it to the sale
 * grid table dttrans or raises the quantity on a matching row there. itemsearch and itemidsearch
 * fill dtitem and may open the unit, price-setting and warning dialogs. Both then call sameitem,
 * stkcheck and addtogrid in that order: sameitem sets sameitemsts, sameitemindex and sameitemqty,
 * stkcheck reads sameitemqty and sets negstk, and addtogrid runs only while negstk is 0.
 * weightscale sets the weignscal1/weignscal2 flags and totamnt, which addtogrid reads and then
 * clears. After each change the line total is written to a serial customer display.
 */
using System;
using System.Windows.Forms;
using PointofSale.DAL;
using System.IO.Ports;
using System.Windows.Forms.VisualStyles;

namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        #region methodgroups

        /// <summary>
        /// Loads the item whose id is already in the itemid field. It may ask for an alternate
        /// unit, replaces the rate with a return or promotion price when one applies, turns the
        /// rate into a tax-exclusive value, and then runs the shared stock-check and add sequence.
        /// </summary>
        void itemidsearch()
        {
            unt.altsts = 0;
            // The unit dialog is offered only when the item has at least one tbl_cust_saleprice
            // row and restoconfig.Unit is "Yes" after trimming.
            qry = "select count(*) from tbl_cust_saleprice where item_id ='" + itemid + "'";
            int a = dl.intscalar(qry);

            if (a > 0)
            {
                qry = "select Unit from restoconfig";
                string unitsts = dl.excScalar(qry);
                if (unitsts.Trim() == "Yes")
                {
                    // altsts was set to 0 above, so it reads 1 afterwards only if the dialog sets
                    // it, meaning a unit was chosen into unt.altunit.
                    unt.itemid = 0;

                    Form aa = new unt();
                    aa.ShowDialog();
                    aa.Close();
                }
            }
            // The columns are selected in the same order in every query here: 0 name, 1 id, 2
            // code, 3 unit symbol, 4 unit, 5 rate (vatincl), 6 tax id, 7 tax percent, 8 barcode, 9
            // arabic name, 10 mrp. Code below reads dtitem by these positions.
            if (unt.altsts == 1)
            {
                qry = "select im.name,im.id,im.code,ut.unitSymbol,cs.unit,cs.vatincl  ,im. sales_vat ,tm.Value,im.barcode,im.arabic_name,cs.mrp from tbl_cust_saleprice as cs join tbl_item_master as im on cs.Item_id=im.Id left join tbl_unit as ut on cs.Unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id where cs.item_id ='" + itemid + "' and cust_type ='" + custtype + "' and cs.unit ='" + unt.altunit + "' and im.floor <>'Y'";
                dtitem = dl.dts(qry);

                if (dtitem.Rows.Count == 0)
                {
                    // No price row for the current custtype and chosen unit, so the same unit is
                    // tried under cust_type '2'.
                    qry = "select im.name,im.id,im.code,ut.unitSymbol,cs.unit,cs.vatincl  ,im. sales_vat ,tm.Value,im.barcode,im.arabic_name,cs.mrp from tbl_cust_saleprice as cs join tbl_item_master as im on cs.Item_id=im.Id left join tbl_unit as ut on cs.Unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id where cs.item_id ='" + itemid + "' and cust_type ='2' and cs.unit ='" + unt.altunit + "' and im.floor <>'Y'";
                    dtitem = dl.dts(qry);
                }
            }
            else
            {
                // No alternate unit, so the base-unit row is read from the item master. Its
                // vatincl column becomes the working rate in column 5.
                qry = "select im.name,im.id,im.code,ut.unitSymbol,im.unit,im.vatincl ,im.sales_vat ,tm.Value,im.barcode,im.arabic_name,im.salemrp     from tbl_item_master as im join tbl_unit as ut on im.unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id  where im.id='" + itemid + "' and im.floor <>'Y'";
                dtitem = dl.dts(qry);
                if (dtitem.Rows.Count > 0)
                {
                    if (returntransaction_id > 0)
                    {
                        // For a return against an earlier sale, the rate is that sale's netamount
                        // divided by qty; for example 30 / 3 gives 10. An empty result keeps the
                        // master rate.
                        qry = "select ISNULL(netamount/qty ,0) from Tbl_salemaster where item_id ='" + itemid + "' and Transactionid='" + returntransaction_id + "'";
                        string tempunitprice = dl.excScalar(qry);
                        if (tempunitprice != "")
                            dtitem.Rows[0][5] = tempunitprice;
                    }
                    else
                    {
                        // A promotion applies when today falls between fromdate and todate, with
                        // both sides inclusive and dates sent as month/day/year. Its newprice
                        // replaces the rate in column 5.
                        qry = "select newprice from Promotion where itemid ='" + dtitem.Rows[0][1] + "' and fromdate <='" + DateTime.Today.ToString("MM/dd/yyyy") + "' and todate >='" + DateTime.Today.ToString("MM/dd/yyyy") + "'";
                        string newprice = dl.excScalar(qry);
                        if (newprice != "")
                            dtitem.Rows[0][5] = newprice;
                    }
                }
            }

            if (dtitem.Rows.Count > 0)
            {
                // A zero rate, or a zero mrp while defaultinclexcl is "MRP", means the item has no
                // usable price, so the price-settings dialog asks for one.
                if (float.Parse(dtitem.Rows[0][5].ToString()) == 0 || ((float.Parse(dtitem.Rows[0][10].ToString()) == 0 && defaultinclexcl == "MRP"))) //For 0 rate item
                {
                    Form tt = new pricesettings();
                    tt.ShowDialog();
                    tt.Close();
                    // After the dialog, unitprice holds the entered price. When checkvatincl is
                    // ticked, tax is taken out of it: 105 at 5% gives 105*100/105 = 100.000000.
                    if (checkvatincl.Checked== true)
                    {
                        dtitem.Rows[0][5] = string.Format("{0:N6}", (((Convert.ToDecimal(unitprice) * 100) / ((Convert.ToDecimal(dtitem.Rows[0][7])) + 100))));
                    }
                    else
                    {
                        dtitem.Rows[0][5] = unitprice;

                    }
                }
                else
                {
                    // In MRP mode the mrp in column 10 becomes the rate. Otherwise column 5 is
                    // used. Either value is treated as tax-inclusive and divided by (100 +
                    // tax%)/100.
                    if (defaultinclexcl == "MRP")
                        dtitem.Rows[0][5] = string.Format("{0:N6}", (((Convert.ToDecimal(dtitem.Rows[0][10]) * 100) / ((Convert.ToDecimal(dtitem.Rows[0][7])) + 100))));
                    else
                        dtitem.Rows[0][5] = string.Format("{0:N6}", (((Convert.ToDecimal(dtitem.Rows[0][5]) * 100) / ((Convert.ToDecimal(dtitem.Rows[0][7])) + 100))));
                }

                // sameitem must run before stkcheck, because the stock check counts the quantity
                // already in the grid (sameitemqty) plus this one unit (stkchkqty).
                sameitem();
                stkchkqty = 1;
                stkunit = Convert.ToInt32(dtitem.Rows[0][4].ToString());
                stkcheck();

                if (negstk == 0)
                {
                    addtogrid();
                }
            }

            // An empty dtitem reaches here when no query matched, including the cust_type '2'
            // fallback.
            if (dtitem.Rows.Count == 0)
            {
                Warning.txt = " Item not found ";
                Form oo = new Warning();
                oo.ShowDialog();
                oo.Close();

            }

        }

        /// <summary>
        /// Decodes a barcode from a weighing scale. It resolves the item from a PLU code inside the
        /// text, then reads either an amount or a weight that is embedded in the barcode.
        /// </summary>
        void weightscale()
        {
            // itemid is cleared first, so a text shorter than totdigits leaves it empty and no
            // item is looked up by a stale id.
            itemid = "";
            if (txtitemsearch.Text.Length >= Convert.ToInt32(totdigits))
            {
                // The PLU code follows the identitycode prefix and is WEIGNCOUNT characters long.
                // For example, with identitycode "21" and WEIGNCOUNT 5, the text "2112345..."
                // gives "12345".
                plucode = txtitemsearch.Text.Substring(identitycode.Length, WEIGNCOUNT);
                qry = "select id from tbl_item_master where code='" + plucode.Replace("'", "''") + "' ";
                itemid = dl.excScalar(qry);
            }

            qry = "select im.name,im.id,im.code,ut.unitSymbol,im.unit,im.vatincl ,im.sales_vat ,tm.Value,im.barcode,im.arabic_name,im.salemrp     from tbl_item_master as im join tbl_unit as ut on im.unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id  where im.id='" + itemid + "'";
            dtitem = dl.dts(qry);

            qry = "select enableweihtscale from Tbl_configuration";
            enableweighscale = dl.excScalar(qry);


            // dtweihgtcode row 0 holds two formats. Columns 0–3 describe the first one (prefix,
            // offset, length, minimum text length) and columns 4–7 describe the second one in the
            // same layout.
            if (enableweighscale == "Enable")
            {
                // The first format is used when its minimum length is non-zero and the text is at
                // least that long. It sets weignscal1, which addtogrid treats as an amount to
                // convert into a quantity.
                if ((Convert.ToDecimal(dtweihgtcode.Rows[0][3].ToString()) != 0) && (txtitemsearch.Text.Length >= Convert.ToInt32(dtweihgtcode.Rows[0][3])))
                {
                    // With a prefix of length 2, an offset of 5, a length of 5 and decimalsnumber
                    // 2, the text "2112345012505" gives "01250". The fraction is then "25" and the
                    // whole part is "01", which makes 1.25. The last character of the field is not
                    // used.
                    amntbefor = txtitemsearch.Text.Substring((dtweihgtcode.Rows[0][0].ToString().Length) + (Convert.ToInt32(dtweihgtcode.Rows[0][1].ToString())), Convert.ToInt32(dtweihgtcode.Rows[0][2].ToString()));
                    amntaftr = amntbefor.Substring((amntbefor.Length - (decimalsnumber + 1)), decimalsnumber);
                    amntbefor = amntbefor.Substring(0, (amntbefor.Length - (decimalsnumber + 1)));
                    totamnt = Convert.ToDecimal(amntbefor + "." + amntaftr);

                    weignscal1 = 1;
                }
                else if ((Convert.ToDecimal(dtweihgtcode.Rows[0][7].ToString()) != 0) && (txtitemsearch.Text.Length >= Convert.ToInt32(dtweihgtcode.Rows[0][7])))
                {
                    // The second format sets weignscal2. Its last three digits are always the
                    // fraction, so "01250" becomes 1.250, which addtogrid uses directly as the
                    // quantity.
                    weignscal2 = 1;
                    amntbefor = txtitemsearch.Text.Substring((dtweihgtcode.Rows[0][4].ToString().Length) + (Convert.ToInt32(dtweihgtcode.Rows[0][5].ToString())), Convert.ToInt32(dtweihgtcode.Rows[0][6].ToString()));
                    amntaftr = amntbefor.Substring((amntbefor.Length - 3), 3);
                    amntbefor = amntbefor.Substring(0, (amntbefor.Length - 3));
                    totamnt = Convert.ToDecimal(amntbefor + "." + amntaftr);
                }
            }
        }
        /// <summary>
        /// Resolves the text typed or scanned into txtitemsearch. Each lookup below runs only if
        /// the ones before it found nothing, and the weighing-scale decoder is the last resort. The
        /// result then goes through the same pricing and add sequence as itemidsearch.
        /// </summary>
        void itemsearch()
        {
            int itemsts = 0;
            weignscal1 = weignscal2 = 0;
            // The first lookup is a customer-price barcode for the current custtype. The second
            // also accepts cust_type '2'. Quotes in the text are doubled before it goes into the
            // query.
            qry = "select im.name,im.id,im.code,ut.unitSymbol,cs.unit,cs.vatincl  ,im. sales_vat ,tm.Value,im.barcode,im.arabic_name,cs.mrp from tbl_cust_saleprice as cs join tbl_item_master as im on cs.Item_id=im.Id left join tbl_unit as ut on cs.Unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id where cs.barcode ='" + txtitemsearch.Text.Replace("'", "''") + "' and cust_type ='" + custtype + "' and im.floor <>'Y'";
            dtitem = dl.dts(qry);

            if (dtitem.Rows.Count == 0)
            {
                qry = "select im.name,im.id,im.code,ut.unitSymbol,cs.unit,cs.vatincl  ,im. sales_vat ,tm.Value,im.barcode,im.arabic_name,cs.mrp from tbl_cust_saleprice as cs join tbl_item_master as im on cs.Item_id=im.Id left join tbl_unit as ut on cs.Unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id where cs.barcode ='" + txtitemsearch.Text.Replace("'", "''") + "' and (cust_type ='2' or cust_type='" + custtype + "') and im.floor <>'Y'";
                dtitem = dl.dts(qry);
            }

            if (dtitem.Rows.Count == 0)
            {
                // The third lookup is the extra barcodes in tbl_morebarcode, priced in the item's
                // base unit.
                qry = "select im.name,im.id,im.code,ut.unitSymbol,im.unit,im.vatincl   ,im. sales_vat ,tm.Value,im.barcode,im.arabic_name,im.salemrp from tbl_morebarcode  as mb join tbl_item_master as im on mb.itemId =im.Id left join tbl_unit as ut on im.Unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id where mb.barcode ='" + txtitemsearch.Text.Replace("'", "''") + "' and im.floor <>'Y'";
                dtitem = dl.dts(qry);
                if (dtitem.Rows.Count > 0)
                {
                    // itemsts marks the base-unit matches, which are the only ones that may be
                    // switched to an alternate unit below.
                    itemsts = 1;
                }
            }

            if (dtitem.Rows.Count == 0)
            {
                // The fourth lookup matches the item master by exact name, code or barcode, and
                // applies a current promotion price the same way itemidsearch does.
                qry = "select im.name,im.id,im.code,ut.unitSymbol,im.unit,im.vatincl ,im.sales_vat ,tm.Value,im.barcode,im.arabic_name,im.salemrp    from tbl_item_master as im join tbl_unit as ut on im.unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id  where (im. name='" + txtitemsearch.Text.Replace("'", "''") + "' or im.code ='" + txtitemsearch.Text.Replace("'", "''") + "' or im.barcode ='" + txtitemsearch.Text.Replace("'", "''") + "' ) and im.floor <>'Y'";
                dtitem = dl.dts(qry);
                if (dtitem.Rows.Count > 0)
                {
                    qry = "select newprice from Promotion where itemid ='" + dtitem.Rows[0][1] + "' and fromdate <='" + DateTime.Today.ToString("MM/dd/yyyy") + "' and todate >='" + DateTime.Today.ToString("MM/dd/yyyy") + "'";
                    string newprice = dl.excScalar(qry);

                    if (newprice != "")
                        dtitem.Rows[0][5] = newprice;

                    itemsts = 1;
                }
            }

            unt.altsts = 0;
            if (itemsts == 1)
            {
                // The unit dialog is offered only when unitshowsts is "Yes" and the item has
                // customer price rows. itemid is set here because the unit queries read it.
                if (unitshowsts.Trim() == "Yes")
                {
                    qry = "select count(*) from tbl_cust_saleprice where item_id ='" + dtitem.Rows[0][1] + "'";
                    int i = dl.intscalar(qry);
                    if (i > 0)
                    {
                        itemid = dtitem.Rows[0][1].ToString();
                        unt.itemid = 0;

                        Form qaz = new unt();
                        qaz.ShowDialog();
                        qaz.Close();
                        if (unt.altsts == 1)
                        {
                            qry = "select im.name,im.id,im.code,ut.unitSymbol,cs.unit,cs.vatincl  ,im. sales_vat ,tm.Value,im.barcode,im.arabic_name,cs.mrp from tbl_cust_saleprice as cs join tbl_item_master as im on cs.Item_id=im.Id left join tbl_unit as ut on cs.Unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id where cs.item_id ='" + itemid + "' and cust_type ='" + custtype + "' and cs.unit ='" + unt.altunit + "'";
                            dtitem = dl.dts(qry);

                            if (dtitem.Rows.Count == 0)
                            {
                                // Same cust_type '2' fallback for the chosen unit as in
                                // itemidsearch.
                                qry = "select im.name,im.id,im.code,ut.unitSymbol,cs.unit,cs.vatincl  ,im. sales_vat ,tm.Value,im.barcode,im.arabic_name,cs.mrp from tbl_cust_saleprice as cs join tbl_item_master as im on cs.Item_id=im.Id left join tbl_unit as ut on cs.Unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id where cs.item_id ='" + itemid + "' and cust_type ='2' and cs.unit ='" + unt.altunit + "'";
                                dtitem = dl.dts(qry);
                            }
                        }
                        else
                        {
                            // The dialog was closed without a choice, so the base-unit row is
                            // reloaded from the item master.
                            qry = "select im.name,im.id,im.code,ut.unitSymbol,im.unit,im.vatincl ,im.sales_vat ,tm.Value,im.barcode,im.arabic_name,im.salemrp    from tbl_item_master as im join tbl_unit as ut on im.unit=ut.UnitId left join tbl_tax_master as tm on im.sales_vat =tm.Id  where im.id='" + itemid + "'";
                            dtitem = dl.dts(qry);
                        }
                    }
                }
            }

            // Nothing matched by barcode, name or code, so the text is tried as a weighing-scale
            // barcode, which reloads dtitem itself.
            if (dtitem.Rows.Count == 0)
            {
                weightscale();
            }

            if (dtitem.Rows.Count > 0)
            {
                // sameitemsts here still holds its value from before this call's sameitem(). When
                // it is non-zero, the zero-rate dialog is skipped and the rate goes through the
                // tax-removal branch.
                if (sameitemsts == 0 && (float.Parse(dtitem.Rows[0][5].ToString()) == 0 || ((float.Parse(dtitem.Rows[0][10].ToString()) == 0 && defaultinclexcl == "MRP"))))//For 0 rate item
                {
                    Form tt = new pricesettings();
                    tt.ShowDialog();
                    tt.Close();
                    if (checkvatincl.Checked== true)
                    {
                        dtitem.Rows[0][5] = string.Format("{0:N6}", (((Convert.ToDecimal(unitprice) * 100) / ((Convert.ToDecimal(dtitem.Rows[0][7])) + 100))));
                    }
                    else
                    {
                        dtitem.Rows[0][5] = unitprice;

                    }
                }
                else
                {
                    if (defaultinclexcl == "MRP")
                        dtitem.Rows[0][5] = string.Format("{0:N6}", (((Convert.ToDecimal(dtitem.Rows[0][10]) * 100) / ((Convert.ToDecimal(dtitem.Rows[0][7])) + 100))));
                    else
                        dtitem.Rows[0][5] = string.Format("{0:N6}", (((Convert.ToDecimal(dtitem.Rows[0][5]) * 100) / ((Convert.ToDecimal(dtitem.Rows[0][7])) + 100))));
                }

                sameitem();
                stkchkqty = 1;
                stkunit = Convert.ToInt32(dtitem.Rows[0][4].ToString());
                // itemid is refreshed from the found row because stkcheck queries by it, and the
                // barcode paths above do not always set it.
                itemid = dtitem.Rows[0][1].ToString();
                stkcheck();

                if (negstk == 0)
                {
                    addtogrid();
                }
            }
        }

        /// <summary>
        /// Sets negstk to 1 when adding stkchkqty would take the item below stock and the user
        /// refuses or is blocked. It also shows the stock level in lblstk.
        /// </summary>
        void stkcheck()
        {
            negstk = 0;
            try
            {
                // With an empty itemid, no check runs and negstk stays 0.
                if (itemid != "")
                {
                    qry = "select Stock,stkinbaseunt from Tbl_itembalance where itemid='" + itemid + "' and Location='" + location + "' and fyid='" + fyid + "'";
                    dt = dl.dts(qry);
                    lblstk.Text = dt.Rows[0][0].ToString();
                    currentstk = float.Parse(dt.Rows[0][1].ToString());
                    float qty = 0;

                    // The quantity passed in is the grid quantity plus the new one; for example, 4
                    // already in the grid plus 1 gives 5. A negative result counts as a stock
                    // shortfall.
                    qty = cls.negstk(Convert.ToInt32(itemid), 1, sameitemqty + stkchkqty, stkunit);

                    negstk = 0;
                    // Shortfalls matter only when negstkmsg is "Yes". blknegstk "True" then blocks
                    // the add, and any other value asks the user.
                    if (qty < 0 && negstkmsg.Trim() == "Yes")
                    {
                        if (blknegstk == "True")
                        {
                            string txt = "Quantity greater than current stock...";
                            string cap = "";
                            cls.warning_msg(txt, cap);
                            txtitemsearch.Focus();
                            codevalidests = 1;
                            negstk = 1;
                            return;
                        }
                        else
                        {
                            string txt = "Quantity greater than current stock... Do you want to continue?";
                            string cap = "Continue";
                            DialogResult ans = cls.Question_msg(txt, cap);
                            if (ans == DialogResult.No)
                            {
                                negstk = 1;
                                txtitemsearch.Focus();
                                codevalidests = 1;
                                return;
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                MessageBox.Show("invalid item");
            }
        }

        /// <summary>
        /// Finds the grid row that a new unit of the current item should be merged into. It sets
        /// sameitemsts to 1, sameitemindex to that row and sameitemqty to its quantity.
        /// </summary>
        void sameitem()
        {
            sameitemsts = 0;
            sameitemqty = 0;
            // In return mode nothing is merged, so every scan adds a new row.
            if (returnsts != 1)
            {
                for (int aa = 0; aa < dttrans.Rows.Count; aa++)
                {
                    // A row matches on item id (grid column 2), unit (column 5) and rate (column
                    // 20). The rates are compared after both go through cls.decimals. Because the
                    // loop does not stop, the last matching row wins.
                    if (Convert.ToInt32(dttrans.Rows[aa][2].ToString()) == Convert.ToInt32(dtitem.Rows[0][1].ToString()) && (Convert.ToInt32(dtitem.Rows[0][4])) == (Convert.ToInt32(dttrans.Rows[aa][5].ToString())) && float.Parse(cls.decimals(Convert.ToDecimal(dtitem.Rows[0][5]))) == float.Parse(cls.decimals(Convert.ToDecimal(dttrans.Rows[aa][20].ToString()))))
                    {
                        // Weighed items are never merged, because each weighing carries its own
                        // quantity.
                        if ((weignscal2 != 1) && (weignscal1 != 1))
                        {
                            // Only rows with a positive quantity are merged, so negative rows are
                            // left alone.
                            if (float.Parse(dttrans.Rows[aa][6].ToString()) > 0)
                            {
                                sameitemsts = 1;
                                sameitemindex = aa;
                                sameitemqty = float.Parse(dttrans.Rows[aa][6].ToString());
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Checks whether tmpqty of an item may still be returned against sale
        /// returntransaction_id. It leaves totretsts at 1 to block the return, or 0 to allow it.
        /// </summary>
        void agnstreturn(int item, int unit,double tmpqty)
        {
            // The returnable quantity is the quantity sold in that transaction minus the quantity
            // already returned against it. The inner union adds a negated returned total to the
            // sold total.
            qry = "select  ISNULL(sum(cast(qty as float)),0) from (select ISNULL(sum(cast(mainqty as float)),0) as qty from Tbl_salemaster as sm left join  Tbl_salesdetails as sd on sm.Transactionid=sd.Transactionid" +
                 "    where sd.Transactionid ='" + returntransaction_id + "' and sd.cancel_flg ='' and item_id='" + item + "' " +
                 "union all" +
                 " select ISNULL(sum(cast(mainqty as float)),0)*-1  as qty from Tbl_salesreturnmaster as sm  left join" +
                 " Tbl_salesreturndetails as sd on sm.Transactionid=sd.Transactionid" +
                 "   where sd.saletransid ='" + returntransaction_id + "' and sd.cancel_sts='' and sm.item_id='" + item + "') as a";
            totretsts = Convert.ToDecimal(dl.excScalar(qry));
            double aa = 0;
            aa = cls.baseval(item, (float)tmpqty, unit) * (float)tmpqty;
            // For example, 3 sold and 1 already returned leave 2. A request of 3 with a base
            // factor of 1 gives 3 > 2, so it is refused.
            if (aa > Convert.ToDouble(totretsts))
            {
                Warning.txt = "Can't Return";
                Form oo = new Warning();
                oo.ShowDialog();
                oo.Close();
                totretsts = 1;
            }
            else
                totretsts = 0;

        }

        /// <summary>
        /// Writes dtitem into dttrans, either as a new line or by adding 1 to the merged line. It
        /// then recalculates that line's amounts, refreshes the totals and sends the line to the
        /// customer display.
        /// </summary>
        void addtogrid()
        {
            panelbalance.Visible = false;


            // When returning against an earlier sale, the quantity that would result is checked
            // first, and nothing is added if it is over the returnable amount.
            if (returntransaction_id > 0 && returnsts == 1)
            {
                double tempqty = 0;
                if (sameitemsts > 0)
                {
                    tempqty = Convert.ToDouble(dttrans.Rows[sameitemindex][6].ToString()) + 1;
                }
                else
                {
                    tempqty = 1;
                }

                agnstreturn(Convert.ToInt32(dtitem.Rows[0][1]), Convert.ToInt32(dtitem.Rows[0][4]), tempqty);

                if (totretsts > 0)
                {
                    return;
                }
            }


            // gridcnt is the index of the row about to be added. The merge branch replaces it with
            // sameitemindex.
            int gridcnt = dttrans.Rows.Count;
            if (sameitemsts == 0)
            {
                dttrans.Rows.Add();
                dttrans.Rows[gridcnt][0] = gridcnt + 1;
                dttrans.Rows[gridcnt][1] = dtitem.Rows[0][0];
                dttrans.Rows[gridcnt][2] = dtitem.Rows[0][1];

                // Shows the item's landing cost. When lndvatsts is 1, the purchase tax percent is
                // added: a cost of 50 at 10% shows 55.
                qry = "SELECT landing_cost from tbl_item_master where id='" + dttrans.Rows[gridcnt][2] + "'";
                lndcost.Text = cls.decimals(Convert.ToDecimal(dl.excScalar(qry)));

                if (lndvatsts == 1)
                {
                    qry = "select value from tbl_tax_master where Id =(select purchase_vat  from tbl_item_master where Id='" + dttrans.Rows[gridcnt][2] + "') ";
                    int tval = dl.intscalar(qry);

                    lndcost.Text = cls.decimals(Convert.ToDecimal(lndcost.Text) + (Convert.ToDecimal(lndcost.Text) * tval / 100));
                }
                lndcost.Text = "LND Cost : " + lndcost.Text;

                dttrans.Rows[gridcnt][3] = dtitem.Rows[0][2];
                dttrans.Rows[gridcnt][4] = dtitem.Rows[0][3];
                dttrans.Rows[gridcnt][5] = dtitem.Rows[0][4];
                dttrans.Rows[gridcnt][20] = Convert.ToDecimal(dtitem.Rows[0][5]);
                // Column 21 keeps at most the first 20 characters of the name.
                if (dtitem.Rows[0][0].ToString().Length > 20)
                {
                    dttrans.Rows[gridcnt][21] = dtitem.Rows[0][0].ToString().Substring(0, 20);
                    dttrans.Rows[gridcnt][23] = dtitem.Rows[0][8].ToString();     //barcode
                    dttrans.Rows[gridcnt][24] = dtitem.Rows[0][9].ToString();     //arabicname
                }
                else
                {
                    dttrans.Rows[gridcnt][21] = dtitem.Rows[0][0].ToString();
                    dttrans.Rows[gridcnt][23] = dtitem.Rows[0][8].ToString();     //barcode
                    dttrans.Rows[gridcnt][24] = dtitem.Rows[0][9].ToString();     //arabicname
                }
                dttrans.Rows[gridcnt][7] = cls.decimals(Convert.ToDecimal(dtitem.Rows[0][5]));

                // For a weighed amount, the quantity is the amount divided by the tax-inclusive
                // rate. With a rate of 10 and 5% tax the rate becomes 10.50, so an amount of 21
                // gives 2.000. A zero rate falls back to a quantity of 1.
                if (weignscal1 == 1)
                {
                    if (float.Parse(dttrans.Rows[gridcnt][7].ToString()) != 0)
                    {
                        string rate = cls.decimals(Convert.ToDecimal(dtitem.Rows[0][5]) + (Convert.ToDecimal(dtitem.Rows[0][5]) * Convert.ToDecimal(dtitem.Rows[0][7]) / 100)); //rate

                        dttrans.Rows[gridcnt][6] = string.Format("{0:N3}", (Convert.ToDecimal(totamnt) / Convert.ToDecimal(rate)));
                    }
                    else
                    {
                        dttrans.Rows[gridcnt][6] = 1;
                    }
                }
                else if (weignscal2 == 1)
                {
                    dttrans.Rows[gridcnt][6] = totamnt;
                }
                else
                {
                    dttrans.Rows[gridcnt][6] = 1;
                }

                // Return lines carry negative quantities, so their amounts below also come out
                // negative.
                if (returnsts == 1)
                {
                    dttrans.Rows[gridcnt][6] = (Convert.ToDecimal(dttrans.Rows[gridcnt][6]) * -1);
                }

                // A pending batch takes its name and expiry from the last dtbatch row, with today
                // as the pack date. batchrowcnt is reset so the next item does not reuse it.
                if (batchrowcnt != 0)
                {
                    expdate = Convert.ToDateTime(dtbatch.Rows[batchrowcnt - 1][1].ToString());
                    packdate = DateTime.Today;
                    bhname = dtbatch.Rows[batchrowcnt - 1][0].ToString();
                    batchrowcnt = 0;
                }
                else
                {
                    expdate = Convert.ToDateTime("01-01-1900");
                    packdate = Convert.ToDateTime("01-01-1900");
                    bhname = "";
                }
            }
            else
            {
                // Merging adds 1 to the existing quantity. Discount percent, batch and dates stay
                // as the row already has them.
                gridcnt = sameitemindex;

                dttrans.Rows[gridcnt][6] = float.Parse(dttrans.Rows[gridcnt][6].ToString()) + 1;
            }

            tmprowcnt = gridcnt;
            weignscal1 = weignscal2 = 0;

            // Line amounts are recalculated from quantity × rate. For example, 2 × 100 gives 200
            // before discount. A 10% discount takes off 20, leaving 180. Tax at 5% adds 9, giving
            // a total of 189, which is 94.50 per unit.
            dttrans.Rows[gridcnt][8] = cls.decimals(Convert.ToDecimal(dttrans.Rows[gridcnt][6]) * Convert.ToDecimal(dttrans.Rows[gridcnt][20])); //beforediscountamount

            // The bill discount percent is copied only into new rows. txtbilldiscper must parse as
            // a number.
            if (sameitemsts == 0)
            {
                if (float.Parse(txtbilldiscper.Text) != 0)
                {
                    dttrans.Rows[gridcnt][9] = txtbilldiscper.Text;
                }
                else
                {
                    dttrans.Rows[gridcnt][9] = "0";
                }
            }

            dttrans.Rows[gridcnt][10] = cls.decimals(Convert.ToDecimal(((float.Parse((Convert.ToDecimal(dttrans.Rows[gridcnt][6]) * Convert.ToDecimal(dttrans.Rows[gridcnt][20])).ToString())) * float.Parse(dttrans.Rows[gridcnt][9].ToString())) / 100)); //billdiscountamount

            dttrans.Rows[gridcnt][11] = cls.decimals((Convert.ToDecimal(dttrans.Rows[gridcnt][8]) - Convert.ToDecimal(dttrans.Rows[gridcnt][10])));
            // quentitynetdisc repeats the discounted amount without the cls.decimals step, and tax
            // and the line total are worked out from it.
            decimal quentitynetdisc = ((Convert.ToDecimal(dttrans.Rows[gridcnt][6]) * Convert.ToDecimal(dttrans.Rows[gridcnt][20])) - (Convert.ToDecimal(dttrans.Rows[gridcnt][10])));

            dttrans.Rows[gridcnt][12] = dtitem.Rows[0][7]; //taxper
            dttrans.Rows[gridcnt][13] = dtitem.Rows[0][6]; //taxid

            dttrans.Rows[gridcnt][14] = cls.decimals(quentitynetdisc * (Convert.ToDecimal(dtitem.Rows[0][7])) / 100);
            float qtyaftrvat = float.Parse(((quentitynetdisc * (Convert.ToDecimal(dtitem.Rows[0][7])) / 100).ToString()));

            dttrans.Rows[gridcnt][15] = cls.decimals(quentitynetdisc + Convert.ToDecimal(qtyaftrvat));
            dttrans.Rows[gridcnt][16] = cls.decimals(Convert.ToDecimal(dttrans.Rows[gridcnt][7])); //mrp

            dttrans.Rows[gridcnt][17] = batchname;
            dttrans.Rows[gridcnt][18] = expdate;
            dttrans.Rows[gridcnt][19] = packdate;

            // The effective unit price is the tax-inclusive line total divided by the signed
            // quantity.
            decimal newunitprice = (quentitynetdisc + Convert.ToDecimal(qtyaftrvat)) / Convert.ToDecimal(dttrans.Rows[gridcnt][6].ToString());

            dttrans.Rows[gridcnt][26] = cls.decimals(Convert.ToDecimal(newunitprice));

            // Columns 27–32 take a copy of quantity, gross, discount, net, tax and total as just
            // calculated.
            dttrans.Rows[gridcnt][27] = dttrans.Rows[gridcnt][6];
            dttrans.Rows[gridcnt][28] = dttrans.Rows[gridcnt][8];
            dttrans.Rows[gridcnt][29] = dttrans.Rows[gridcnt][10];
            dttrans.Rows[gridcnt][30] = dttrans.Rows[gridcnt][11];
            dttrans.Rows[gridcnt][31] = dttrans.Rows[gridcnt][14];
            dttrans.Rows[gridcnt][32] = dttrans.Rows[gridcnt][15];

            // Focus moves to cell 6 of the last grid row, even when an earlier row was merged.
            selectedrow = gridcnt;
            Gridtrans.Focus();
            Gridtrans.CurrentCell = Gridtrans.Rows[Gridtrans.Rows.Count - 1].Cells[6];

            totalcalc();
            // sameitemsts is cleared after the totals so that the next scan starts without a merge
            // target.
            sameitemsts = 0;

            display(gridcnt);

        }

        /// <summary>
        /// Writes the company name to the serial customer display, split into lines of up to 12
        /// characters. Any error is ignored so that billing continues without a display.
        /// </summary>
        void companydisplay()
        {
            try
            {
                if (comport.Trim() != "")
                {
                    SerialPort serialPort1 = new SerialPort();

                    // The port is COM1 to COM9, chosen by the first of the digits 1 to 9 found in
                    // comport, tested in that order; "COM12" gives COM1. If no digit matches,
                    // PortName keeps the SerialPort default.
                    if (comport.Trim().Contains("1"))
                    {
                        serialPort1.PortName = "COM1";
                    }

                    else if (comport.Trim().Contains("2"))
                    {
                        serialPort1.PortName = "COM2";
                    }

                    else if (comport.Trim().Contains("3"))
                    {
                        serialPort1.PortName = "COM3";
                    }
                    else if (comport.Trim().Contains("4"))
                    {
                        serialPort1.PortName = "COM4";
                    }

                    else if (comport.Trim().Contains("5"))
                    {
                        serialPort1.PortName = "COM5";
                    }

                    else if (comport.Trim().Contains("6"))
                    {
                        serialPort1.PortName = "COM6";
                    }
                    else if (comport.Trim().Contains("7"))
                    {
                        serialPort1.PortName = "COM7";
                    }

                    else if (comport.Trim().Contains("8"))
                    {
                        serialPort1.PortName = "COM8";
                    }

                    else if (comport.Trim().Contains("9"))
                    {
                        serialPort1.PortName = "COM9";
                    }

                    serialPort1.BaudRate = 9600;
                    serialPort1.Parity = Parity.None;
                    serialPort1.DataBits = 8;
                    serialPort1.StopBits = StopBits.One;
                    serialPort1.Open();

                    string name;
                    name = companyname;

                    // For example, a 16-character name "ABCDEFGHIJKLMNOP" shows "ABCDEFGHIJKL" on
                    // the first line and "MNOP" on the second. The second part is not cut to a
                    // length.
                    if (name.Length > 12)
                    {
                        name = name.Substring(0, 12);
                    }

                    // A form-feed character (12) comes before the first line, and a carriage
                    // return (13) starts the second.
                    serialPort1.Write(Convert.ToString((char)12));
                    serialPort1.WriteLine(name);

                    if (companyname.Length > 12)
                    {
                        name = companyname.Substring(12, (companyname.Length - 12));
                        serialPort1.WriteLine((char)13 + name);
                    }

                    serialPort1.Close();

                    serialPort1.Dispose();

                    serialPort1 = null;

                }
            }
            catch(Exception)
            {

            }            
        }

        /// <summary>
        /// Sends grid row gridcnt to the customer display. The first line is the item name cut to
        /// 12 characters followed by the line total from column 15, and the second line is the bill
        /// total. The port is opened and closed on each call, and any error is ignored.
        /// </summary>
        void display(int gridcnt)
        {
            try
            {
                if (comport.Trim() != "")
                {
                    SerialPort serialPort1 = new SerialPort();

                    if (comport.Trim().Contains("1"))
                    {
                        serialPort1.PortName = "COM1";
                    }

                    else if (comport.Trim().Contains("2"))
                    {
                        serialPort1.PortName = "COM2";
                    }

                    else if (comport.Trim().Contains("3"))
                    {
                        serialPort1.PortName = "COM3";
                    }
                    else if (comport.Trim().Contains("4"))
                    {
                        serialPort1.PortName = "COM4";
                    }

                    else if (comport.Trim().Contains("5"))
                    {
                        serialPort1.PortName = "COM5";
                    }

                    else if (comport.Trim().Contains("6"))
                    {
                        serialPort1.PortName = "COM6";
                    }
                    else if (comport.Trim().Contains("7"))
                    {
                        serialPort1.PortName = "COM7";
                    }

                    else if (comport.Trim().Contains("8"))
                    {
                        serialPort1.PortName = "COM8";
                    }

                    else if (comport.Trim().Contains("9"))
                    {
                        serialPort1.PortName = "COM9";
                    }

                    serialPort1.BaudRate = 9600;
                    serialPort1.Parity = Parity.None;
                    serialPort1.DataBits = 8;
                    serialPort1.StopBits = StopBits.One;
                    serialPort1.Open();

                    // Column 1 holds the item name and column 15 the tax-inclusive line total set
                    // in addtogrid.
                    string name = dttrans.Rows[gridcnt][1].ToString();
                    if (name.Length > 12)
                    {
                        name = name.Substring(0, 12);
                    }
                    name = name + cls.decimals(Convert.ToDecimal(dttrans.Rows[gridcnt][15].ToString()));


                    serialPort1.Write(Convert.ToString((char)12));
                    serialPort1.WriteLine(name);

                    // The second line shows the current text of txtafterroundoff.
                    name = "Total : " + txtafterroundoff.Text;
                    serialPort1.WriteLine((char)13 + name);

                    serialPort1.Close();

                    serialPort1.Dispose();

                    serialPort1 = null;

                }

            }
            catch (Exception)
            {

            }
        }


        #endregion

    }
}
