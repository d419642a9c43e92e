/*
 * Saves the bill held in dttrans and posts its ledger entries. When an existing bill or return is
 * being edited, the old records are deleted first. Lines with a negative quantity in column 6 are
 * saved as a sales return, with stock and ledger entries. The remaining lines are saved as sale
 * rows: any bill discount is spread across them, and ledger entries follow for each payment, VAT,
 * net sales, round-off and delivery charges. After saving, the total and balance are sent to a
 * serial pole display, and the bill is then either printed through printsbills or left to a print
 * prompt. Form fields such as transaction_id, voucherno, dayid and shiftid are shared with the
 * other Home methods.
 */
using System;
using System.Windows.Forms;
using PointofSale.DAL;
using System.Data;
using System.Linq;
using PointofSale.BLL;
using System.Drawing.Drawing2D;
using System.IO;
using System.IO.Ports;
using System.Xml.Serialization;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
using CrystalDecisions.CrystalReports;
using CrystalDecisions.ReportSource;
using CrystalDecisions.Windows.Forms;
using System.Management;
using System.Net.NetworkInformation;


namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        private void savetrans()
        {
            // These parses run before the try block, so a box that is not a number throws out of
            // the method instead of reaching the catch at the end.
            netval = float.Parse(txtnetvalue.Text);
            vatamnt = float.Parse(txtvatamnt.Text);
            string chdate;
            string chmachine;
            string trntype;
            string ivehdr;
            string ihdr;
            string displaytext;
            int ldg_id, tledg, actledg, parentledg, ii, taxid, fq, count, returnpaymode, returntransid, salests;
            float fcgst, fcsgst, figst, cgstper, sgstper, totalamount, paidamnt, creditamnt, itemdiscper, itemdiscamnt;
            bussinesslayer bl = new bussinesslayer();
            count = 0;
            returnpaymode = 0;
            returntransid = 0;
            double noofbaseunit=0;
          
            try
            {
                // The payment panel stays disabled while saving; only the pole-display catch below
                // turns it back on.
                panelpaymode.Enabled = false;
                // Dates are written as MM/dd/yyyy strings because they are embedded directly in
                // the SQL text of the inserts below.
                chdate = DateTime.Now.ToString("MM/dd/yyyy H:mm:ss");
                int transactioncreditset = 0, noofbaseunitset = 0;




                // A nonzero searchsno means an existing bill is being edited. Its old sale data is
                // deleted only if a salesdetails row still matches both that transaction id and
                // the voucher number.
                if (searchsno != 0)
                {
                    qry = "select id from Tbl_salesdetails where Transactionid ='" + searchsno + "' and sno='" + voucherno + "'";
                    noofbaseunitset = dl.intscalar(qry);
                    if (noofbaseunitset > 0)
                    {
                        bl.delete_purchasedata(searchsno, "S");
                    }
                    else
                    {
                        // If no such row is found, searchsno is reset to 0, so the rest of the
                        // method saves the bill as a new one.
                        searchsno = 0;
                    }
                    if (returnid != 0)
                    {
                        bl.delete_purchasedata(returnid, "SR");
                    }
                
                }

                if (returnid != 0)
                {
                    bl.delete_purchasedata(returnid, "SR");
                }


                vchcalcretun();

                // This fresh id is used for any return rows when neither an edit nor a return id
                // applies.
                transaction_id = cls.selecttransid();

                // When editing a bill or a return, the stored edit date replaces the current time.
                // transactiondate is stored as dd/MM while chdate stays MM/dd for SQL.
                if (searchsno != 0 || returnid != 0)
                {
                    if (returnid != 0)
                    {
                        // An edited return keeps its own id, so its rows are written back under
                        // the same transaction.
                        transaction_id = returnid;
                    }
                    else if (dttrans.AsEnumerable().Count(row => row.Field<decimal>("Quantity1") < 0) > 0)
                    {
                        qry = "  insert into Tbl_Transactionid values ('" + transaction_id + "','" + returnvchno + "')";
                        dl.excQry(qry);
                    }
                    transactiondate = Convert.ToDateTime(editdate).ToString("dd/MM/yyyy H:mm:ss");
                    chdate = Convert.ToDateTime(editdate).ToString("MM/dd/yyyy H:mm:ss");
                }
                else
                {
                    // For a new bill, the id is registered against the return voucher only when at
                    // least one line has a negative Quantity1.
                    transactioncreditset = dttrans.AsEnumerable().Count(row => row.Field<decimal>("Quantity1") < 0);
                    if (transactioncreditset > 0)
                    {
                        qry = "  insert into Tbl_Transactionid values ('" + transaction_id + "','" + returnvchno + "')";
                        dl.excQry(qry);
                    }

                  
                }

                // Edit values override the current day and shift. Both are reset to tmpdayid and
                // tmpshiftid when the method finishes.
                if (editdayid != 0)
                {
                    dayid = editdayid;
                }
                if (editshiftid != 0)
                {
                    shiftid = editshiftid;
                }

                // The return totals are reset so that totals from an earlier save do not carry
                // into this bill.
                payreturntax = payreturnnetval = payreturnamnt = 0;
                

                for (int i = 0; i < dttrans.Rows.Count; i++)
                {
                    // A negative column 6 marks a return line. Its quantity and amounts are
                    // negated, so the rows store positive values.
                    if (float.Parse(dttrans.Rows[i][6].ToString()) < 0)
                    {
                        // returntransid is passed to every sale row later, linking the sale to the
                        // id used for its returns.
                        returntransid = transaction_id;
                        ldg_id = System.Convert.ToInt32(dttrans.Rows[i][2]);
                        // The base value per unit is multiplied by the positive quantity. For
                        // example, baseval 2.5 with column 6 at -4 gives 2.5 * 4 = 10.
                        totalamount = cls.baseval(ldg_id, float.Parse(dttrans.Rows[i][6].ToString()) * -1, System.Convert.ToInt32(dttrans.Rows[i][5])) * float.Parse(dttrans.Rows[i][6].ToString()) * -1;

                        qry = "insert into Tbl_salesreturnmaster values ('" + returnseries + "','0','" + customerid + "','" + dttrans.Rows[i][2].ToString() + "','" + float.Parse(dttrans.Rows[i][6].ToString()) * -1 + "','" + dttrans.Rows[i][5].ToString() + "','" + dttrans.Rows[i][7].ToString() + "','" + float.Parse(dttrans.Rows[i][8].ToString()) * -1 + "','" + chdate + "','" + DateTime.Now.ToString("MM/dd/yyyy") + "','','" + dttrans.Rows[i][13].ToString() + "','" + float.Parse(dttrans.Rows[i][14].ToString()) * -1 + "','" + totalamount + "','0','0','" + location + "','0','0','','" + float.Parse(dttrans.Rows[i][11].ToString()) * -1 + "','" + float.Parse(dttrans.Rows[i][15].ToString()) * -1 + "','" + returnvchno + "','" + transaction_id + "','','','')";
                        dl.excQry(qry);
                            
                        qry = "insert into Tbl_itemtransactionlog values ('Sales Return','" + dttrans.Rows[i][2].ToString() + "','" + dttrans.Rows[i][5].ToString() + "','" + float.Parse(dttrans.Rows[i][6].ToString()) * -1 + "','" + dttrans.Rows[i][7].ToString() + "','" + float.Parse(dttrans.Rows[i][8].ToString()) * -1 + "','','','','" + chdate + "','" + returnvchno + "','" + transaction_id + "','" + location + "','" + totalamount + "','','" + fyid + "','" + returnseries + "')";
                        dl.excQry(qry);

                        // closingstk fills the stock and cost fields that updatestk_cost reads, so
                        // the two calls must stay in this order.
                        cls.closingstk(ldg_id, location);
                        dl.updatestk_cost(ldg_id, balstk, staticitemavgvalue, staticitemvalue, staticbaseunitqty, balstk1, staticitemavgvalue, staticitemvalue1, staticbaseunitqty1, fyid, location, Convert.ToDecimal(0), Convert.ToDecimal(0), Convert.ToDecimal(0), "", staticavgval, staticavgval1, chdate);
                        // The totals are kept positive: columns 15, 14 and 11 give the return
                        // amount, tax and net value.
                        payreturnamnt += float.Parse(dttrans.Rows[i][15].ToString()) * -1;
                        payreturntax += float.Parse(dttrans.Rows[i][14].ToString()) * -1;
                        payreturnnetval += float.Parse(dttrans.Rows[i][11].ToString()) * -1;
                        // count set to 1 shows that at least one return line was saved. The return
                        // header and its ledger entries depend on it.
                        count = 1;
                    }
                }
                if (count == 1)
                {
                    // The return's pay mode defaults to 1. It becomes 2 when there are no payment
                    // rows and mode 2 was chosen, or when any payment row has mode id 2.
                    returnpaymode = 1;
                    if (paydtpaid.Rows.Count == 0 && paypaymodeid == 2)
                    {
                        returnpaymode = paypaymodeid;
                    }
                    else
                    {
                        for (int jj = 0; jj < paydtpaid.Rows.Count; jj++)
                        {
                            if (Convert.ToInt32(paydtpaid.Rows[jj][0]) == 2)
                            {
                                returnpaymode = 2;
                            }
                        }
                    }
                    qry = "insert into Tbl_salesreturndetails values ('" + returnvchno + "','0','0','0','" + chdate + "','" + returnpaymode + "','" + customerid + "','" + payreturnamnt + "','" + payreturnvchno + "','" + transaction_id + "','" + returnseries + "','','" + employee + "','" + payreturnamnt + "','" + returntransaction_id + "','" + dayid + "','" + userid + "','','" + shiftid + "','0','" + counter + "','" + location + "')";
                    dl.excQry(qry);

                    // With mode 2, the return amount is posted against the customer's ledger;
                    // otherwise it goes to ledger 6.
                    if (returnpaymode == 2)
                    {
                        tledg = Convert.ToInt32(customerid);
                    }
                    else
                    {
                        tledg = 6;
                    }

                    // The parent group and the primary group are both looked up from the chosen
                    // ledger before posting.
                    parentledg = cls.parent_grps(tledg);
                    actledg = cls.primary_grps(parentledg);
                    trntype = "C";
                    bl.insert_transactions("Sales Return", returnseries, returnvchno, tledg, trntype, payreturnamnt, "", parentledg, actledg, chdate, transaction_id, "", fyid);

                    // vat amount
                    if (payreturntax != 0)
                    {
                        // The tax on returned lines is posted as a debit only when it is nonzero.
                        tledg = 47;
                        parentledg = 14;
                        actledg = 3;
                        trntype = "D";
                        bl.insert_transactions("Sales Return", returnseries, returnvchno, tledg, trntype, payreturntax, "", parentledg, actledg, chdate, transaction_id, "", fyid);
                    }

                    // Sales Return account
                    tledg = 49;
                    // The returned net value is always debited to ledger 49 when at least one
                    // return line exists.
                    parentledg = 23;
                    actledg = 9;
                    trntype = "D";
                    bl.insert_transactions("Sales Return", returnseries, returnvchno, tledg, trntype, payreturnnetval, "", parentledg, actledg, chdate, transaction_id, "", fyid);

                }

                // The return totals are added back, so netval and vatamnt now cover the sale lines
                // alone. For example, a net value box of 80 with 20 of returns gives 100.
                // printsbills subtracts them again for the printed total.
                vatamnt += payreturntax;
                netval += payreturnnetval;


                //chk partically return conditon

                var distincctcount = dttrans.AsEnumerable()
                                 .Select(row => row.Field<decimal>("Quantity1")).Select(col => col)
                                 .ToList().FindIndex(col => col < 0);

                // FindIndex returns -1 when no line has a positive Quantity1. The sale section
                // below runs only when this index is 0 or more.
                var distincctcount1 = dttrans.AsEnumerable()
                                 .Select(row => row.Field<decimal>("Quantity1")).Select(col => col)
                                 .ToList().FindIndex(col => col > 0);

                // For a bill with a return and no payment rows, one payment row is built. It uses
                // the return pay mode and the grand total.
                if (paydtpaid.Rows.Count == 0 && distincctcount >= 0)
                {
                    paydtpaid.Rows.Clear();
                    paydtpaid.Rows.Add();
                    paydtpaid.Rows[0][0] = returnpaymode;
                    paydtpaid.Rows[0][2] = cls.decimals(System.Convert.ToDecimal(txtpaygrandtot.Text));
                    qry = "select name,post_ledger_id from tbl_paymod_master where id='" + returnpaymode + "'";
                    DataTable dtp = new DataTable();
                    // The mode's name and ledger are read from tbl_paymod_master. A missing id
                    // leaves no row, so the lookup throws into the outer catch.
                    dtp = dl.dts(qry);
                    paydtpaid.Rows[0][1] = dtp.Rows[0][0];
                    paydtpaid.Rows[0][3] = dtp.Rows[0][1];
                    // A post ledger of 0 means the amount is posted to the customer's own ledger.
                    if (Convert.ToInt32(paydtpaid.Rows[0][3]) == 0)
                    {
                        paydtpaid.Rows[0][3] = customerid;
                    }
                }


                if (distincctcount1 >= 0)
                {
                    // With returns present, the paid amount is replaced by the sale-only total,
                    // vatamnt + netval.
                    paidamnt = float.Parse(txtpaypaid.Text);
                    if (count == 1)
                    {
                        paidamnt = vatamnt + netval;
                    }
                    // With no payment rows, one row is made from the chosen pay mode and the
                    // amount box.
                    if (paydtpaid.Rows.Count == 0)
                    {
                        paydtpaid.Rows.Add();
                        paydtpaid.Rows[0][0] = paypaymodeid;
                        paydtpaid.Rows[0][2] = cls.decimals(System.Convert.ToDecimal(txtpayamnt.Text));
                        qry = "select name,post_ledger_id from tbl_paymod_master where id='" + paypaymodeid + "'";
                        DataTable dtp = new DataTable();
                        dtp = dl.dts(qry);
                        paydtpaid.Rows[0][1] = dtp.Rows[0][0];
                        paydtpaid.Rows[0][3] = dtp.Rows[0][1];
                    }

                    creditamnt = 0;

                    // Only the first row with mode id 2 is moved from paid to credit. For example,
                    // paid 100 with a mode-2 row of 30 gives paid 70 and credit 30.
                    for (int k = 0; k < paydtpaid.Rows.Count; k++)
                    {
                        if (Convert.ToInt32(paydtpaid.Rows[k][0]) == 2)
                        {
                            paidamnt -= float.Parse(paydtpaid.Rows[k][2].ToString());
                            creditamnt += float.Parse(paydtpaid.Rows[k][2].ToString());
                            break;
                        }
                    }

                    // A new bill takes a new id and voucher number. If registering them reports 0,
                    // it tries once more with a fresh pair, and that second result is not checked.
                    if (searchsno == 0)
                    {
                        transaction_id = cls.selecttransid();
                        vchcalc();
                        qry = "  insert into Tbl_Transactionid values ('" + transaction_id + "','" + voucherno + "')";
                        noofbaseunitset = dl.excQry(qry);
                        if (noofbaseunitset == 0)
                        {
                            transaction_id = cls.selecttransid();
                            vchcalc();
                            qry = "  insert into Tbl_Transactionid values ('" + transaction_id + "','" + voucherno + "')";
                            dl.excQry(qry);
                        }
                    }
                    else
                    {
                        // An edited bill keeps its original transaction id and edit date.
                        transaction_id = searchsno;
                        chdate = Convert.ToDateTime(editdate).ToString("MM/dd/yyyy H:mm:ss");
                    }
                    // A date whose text contains 0001, as DateTime.MinValue formats, falls back to
                    // the current time.
                    if (chdate.Contains("0001"))
                    {
                        chdate = DateTime.Now.ToString("MM/dd/yyyy H:mm:ss");
                      }
                    
                    

                    // salests records whether any sale line was saved. transactioncreditset is
                    // reused here as the line counter passed to each sale row.
                    salests = 0;
                    trntype = "INSERT";
                    transactioncreditset = 0;


                    // When editing and the voucher number is already used by a salesdetails row,
                    // vchcalc is called to get a new voucher number.
                    qry = "select Transactionid from Tbl_salesdetails where sno='" + voucherno + "'";
                    noofbaseunitset = dl.intscalar(qry);
                    if (noofbaseunitset != 0 && searchsno != 0)
                    {
                        vchcalc();

                    }
                    for (int i = 0; i < dttrans.Rows.Count; i++)
                    {
                      // Return lines were saved above, so they are skipped here.
                      if (float.Parse(dttrans.Rows[i][6].ToString()) < 0)
                        {
                           continue;
                        }
                      else
                      {
                          // A bill discount is spread across the lines before saving, and each
                          // line's discount, amount, VAT and total are rewritten.
                          if (double.Parse(txtbilldiscamnt.Text) > 0)
                          {
                              double noofunits = 0, discamt = 0;

                              // With a positive totmarginamnt, each line's share is column 25
                              // divided by that total. A line whose column 25 is 0 or less gets no
                              // discount.
                              if (totmarginamnt > 0)
                              {

                                  if (double.Parse(dttrans.Rows[i][25].ToString()) > 0)
                                  {
                                      noofbaseunit = double.Parse(dttrans.Rows[i][25].ToString()) / Convert.ToDouble(totmarginamnt);

                                      discamt = double.Parse(txtbilldiscamnt.Text) * noofbaseunit;

                                  }

                              }
                              else
                              {
                                  // Otherwise the share is column 8 as a part of the amount box.
                                  // For example, discount 10, column 8 at 50 and amount 200 give
                                  // 10 * 25 / 100 = 2.5.
                                  discamt = double.Parse(txtbilldiscamnt.Text) * (double.Parse(dttrans.Rows[i][8].ToString()) / double.Parse(txtamount.Text) * 100) / 100;
                              }
                              if (discamt > 0)
                              {
                                  // This converts the discount back into a percent of column 8.
                                  // With the figures above, 2.5 * 100 / 50 gives 5.
                                  noofunits = discamt * 100 / double.Parse(dttrans.Rows[i][8].ToString());
                              }
                              dttrans.Rows[i][9] = string.Format("{0:N6}", noofunits);
                              dttrans.Rows[i][10] = discamt;

                              // The line amount is column 6 times column 20, less the discount;
                              // VAT is then taken at column 12 percent of that. For example, 2 *
                              // 50 - 2.5 = 97.5, and at 5% the VAT is 4.875.
                              double lineamount = double.Parse(dttrans.Rows[i][6].ToString()) * double.Parse(dttrans.Rows[i][20].ToString()) - discamt;
                              double vatamount = lineamount * double.Parse(dttrans.Rows[i][12].ToString()) / 100;
                              double totalamt = lineamount + vatamount;

                              dttrans.Rows[i][11] = string.Format("{0:N6}", Convert.ToDecimal(lineamount));
                              dttrans.Rows[i][14] = string.Format("{0:N6}", Convert.ToDecimal(vatamount));
                              dttrans.Rows[i][15] = string.Format("{0:N6}", Convert.ToDecimal(totalamt));
                              // Columns 29 to 32 receive copies of the new discount, amount, VAT
                              // and total.
                              dttrans.Rows[i][29] = dttrans.Rows[i][10];
                              dttrans.Rows[i][30] = dttrans.Rows[i][11];
                              dttrans.Rows[i][31] = dttrans.Rows[i][14];
                              dttrans.Rows[i][32] = dttrans.Rows[i][15];
                          }


                          salests = 1;
                          ldg_id = System.Convert.ToInt32(dttrans.Rows[i][2]);
                          // cgstper holds column 6 and sgstper holds column 20. figst holds column
                          // 14 and fcgst holds column 11, and their sum goes into fcsgst.
                          cgstper = float.Parse(dttrans.Rows[i][6].ToString());
                          ii = System.Convert.ToInt32(dttrans.Rows[i][5]);
                          sgstper = float.Parse(dttrans.Rows[i][20].ToString());
                          taxid = System.Convert.ToInt32(dttrans.Rows[i][13]);
                          figst = float.Parse(dttrans.Rows[i][14].ToString());
                          fcgst = float.Parse(dttrans.Rows[i][11].ToString());
                          fcsgst = fcgst + figst;

                          ivehdr = "0";

                          fq = location;
                          itemdiscper = float.Parse(dttrans.Rows[i][9].ToString());
                          itemdiscamnt = float.Parse(dttrans.Rows[i][10].ToString());
                          ihdr = "";

                          // base unit value
                          amount = cgstper * sgstper;
                          totalamount = cls.baseval(ldg_id, cgstper, ii) * cgstper;

                          chmachine = "01-01-1900";


                          // Each line carries the bill-level totals as well. The grand total
                          // passed is netval + vatamnt + round-off + delivery.
                          Home.i = Convert.ToInt32(bl.insert_sale_data(seriesid, voucherno, customerid, ldg_id, cgstper, ii, sgstper, amount, chdate, chdate, "", taxid, figst, "", chmachine, totalamount, ivehdr, 0, "", fq, itemdiscper, itemdiscamnt, "", ihdr, trntype, transaction_id, fcgst, fcsgst, float.Parse(txtbilldiscper.Text), float.Parse(txtbilldiscamnt.Text), 0, paypaymode, transactioncreditset, voucherno, "Y", "N", float.Parse(txtdeliveryamnt.Text), transaction_id, netval + vatamnt + float.Parse(txtroundoff.Text) + float.Parse(txtdeliveryamnt.Text), employee, "", paidamnt, creditamnt, 0, netval + vatamnt, fyid, dayid, userid, "", "", Convert.ToInt32(driverid), shiftid, returntransid, counter, "", "", "", 0f, 0f, "","","","","",float.Parse(txtroundoff.Text),Convert.ToString(DateTime.Now.ToString("MM/dd/yyyy H:mm:ss"))));



                          // A new bill uses tmpclosingstk with the line's base value. An edit
                          // recomputes stock and cost fully, the same way as for returns.
                          if (searchsno == 0)
                          {
                              cls.tmpclosingstk(ldg_id, location, totalamount);
                          }
                          else
                          {
                              cls.closingstk(ldg_id, location);
                              dl.updatestk_cost(ldg_id, balstk, staticitemavgvalue, staticitemvalue, staticbaseunitqty, balstk1, staticitemavgvalue, staticitemvalue1, staticbaseunitqty1, fyid, location, Convert.ToDecimal(0), Convert.ToDecimal(0), Convert.ToDecimal(0), "", staticavgval, staticavgval1, chdate);
                          }


                          transactioncreditset++;
                        }


                     
                    }

                    // The ledger postings for the sale happen only if at least one sale line was
                    // saved.
                    if (salests == 1)
                    {

                        float amount1;
                        amount1 = 0;

                        string nn = "";

                        for (int i = 0; i < paydtpaid.Rows.Count; i++)
                        {

                            // The return amount is added to every payment row with mode id "1".
                            // amount1 only records that one was found.
                            if (paydtpaid.Rows[i][0].ToString() == "1")
                            {
                                amount1 = 1;
                                paydtpaid.Rows[i][2] = float.Parse(paydtpaid.Rows[i][2].ToString()) + payreturnamnt;

                            }

                        }

                        // If no mode-1 row exists and there were returns, a CASH row with ledger 6
                        // is added. The saved bill's paymode is also changed to 3.
                        if (amount1 == 0 && payreturnamnt > 0)
                        {
                            paydtpaid.Rows.Add();
                            paydtpaid.Rows[paydtpaid.Rows.Count - 1][0] = "1";
                            paydtpaid.Rows[paydtpaid.Rows.Count - 1][2] = payreturnamnt;
                            paydtpaid.Rows[paydtpaid.Rows.Count - 1][1] = "CASH";
                            paydtpaid.Rows[paydtpaid.Rows.Count - 1][3] = 6;


                            qry = "update Tbl_salesdetails set paymode ='3' where Transactionid ='" + transaction_id + "'";
                            dl.excQry(qry);
                        }

                        // Each payment row is debited to its own ledger. The mode name is used as
                        // narration only when there are several rows.
                        for (int i = 0; i < paydtpaid.Rows.Count; i++)
                        {

                            tledg = Convert.ToInt32(paydtpaid.Rows[i][3]);
                            parentledg = cls.parent_grps(tledg);
                            actledg = cls.primarygrps(tledg);
                            trntype = "D";
                            if (paydtpaid.Rows.Count > 1)
                            {
                                nn = paydtpaid.Rows[i][1].ToString();
                            }
                            else
                            {
                                nn = "";
                            }
                            bl.insert_transactions("Sale", seriesid, voucherno, tledg, trntype, float.Parse(paydtpaid.Rows[i][2].ToString()), nn, parentledg, actledg, chdate, transaction_id, "", fyid);

                        }
                        // vat amount
                        if (vatamnt != 0)
                        {
                            // The sale's VAT is credited only when it is nonzero.
                            tledg = 47;
                            parentledg = 14;
                            actledg = 3;
                            trntype = "C";
                            bl.insert_transactions("Sale", seriesid, voucherno, tledg, trntype, vatamnt, "", parentledg, actledg, chdate, transaction_id, "", fyid);
                        }

                        // sales account
                        tledg = 34;
                        // netval is credited to ledger 34 whenever a sale line was saved.
                        parentledg = 23;
                        actledg = 9;
                        trntype = "C";
                        bl.insert_transactions("Sale", seriesid, voucherno, tledg, trntype, netval, "", parentledg, actledg, chdate, transaction_id, "", fyid);


                        // round of account
                        if (float.Parse(txtroundoff.Text) > 0)
                        {
                            // A positive round-off is posted as a credit and a negative one as a
                            // debit of its absolute value. Zero posts nothing.
                            tledg = 31;
                            parentledg = 16;
                            actledg = 9;
                            trntype = "C";
                            bl.insert_transactions("Sale", seriesid, voucherno, tledg, trntype, float.Parse(txtroundoff.Text), "", parentledg, actledg, chdate, transaction_id, "", fyid);
                        }
                        else if (float.Parse(txtroundoff.Text) < 0)
                        {
                            tledg = 31;
                            parentledg = 16;
                            actledg = 9;
                            trntype = "D";
                            bl.insert_transactions("Sale", seriesid, voucherno, tledg, trntype, float.Parse(txtroundoff.Text) * -1, "", parentledg, actledg, chdate, transaction_id, "", fyid);
                        }
                        // Each delivery charge row is saved as a bill sundry. It is then credited
                        // to the ledger found for that sundry in Tbl_billsundrymaster.
                        for (int s = 0; s < dtdeliverycharges.Rows.Count; s++)
                        {
                            Home.i = System.Convert.ToInt32(bl.insert_billsundry(voucherno, System.Convert.ToInt32(dtdeliverycharges.Rows[s][0]), float.Parse(dtdeliverycharges.Rows[s][2].ToString()), "S", "INSERT", transaction_id));

                            qry = "select ledgerid from Tbl_billsundrymaster where id='" + Convert.ToInt32(dtdeliverycharges.Rows[s][0]) + "'";
                            tledg = dl.intscalar(qry);
                            parentledg = cls.parent_grps(tledg);
                            actledg = cls.primarygrps(tledg);
                            trntype = "C";
                            bl.insert_transactions("Sale", seriesid, voucherno, tledg, trntype, float.Parse(dtdeliverycharges.Rows[s][2].ToString()), "", parentledg, actledg, chdate, transaction_id, "", fyid);
                        }

                    }
                }
                // These values are set for other forms, so that they can read the save status and
                // the balance to show.
                Paymode.savests = 1;
                Balanceamnt.amnt = txtpaybal.Text;
                billbalanceamnt = txtpaybal.Text;
                try
                {
                    // The port is chosen by the first digit from 1 to 9 found in comport. For
                    // example, "COM12" contains "1" and opens COM1. With no digit, the port keeps
                    // the SerialPort default.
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


                        // The display is opened at 9600 baud with 8 data bits, no parity and one
                        // stop bit.
                        serialPort1.BaudRate = 9600;
                        serialPort1.Parity = System.IO.Ports.Parity.None;
                        serialPort1.DataBits = 8;
                        serialPort1.StopBits = System.IO.Ports.StopBits.One;
                        serialPort1.Open();

                        displaytext = "Total : " + txtpaygrandtot.Text;
                        // A form feed is sent before the total line, and a carriage return before
                        // the balance line.
                        serialPort1.Write(System.Convert.ToString(System.Convert.ToChar(12)));
                        serialPort1.WriteLine(displaytext);


                        displaytext = "Balance  : " + txtpaybal.Text;
                        serialPort1.WriteLine(System.Convert.ToString(System.Convert.ToChar(13)) + displaytext);


                        serialPort1.Close();
                        serialPort1.Dispose();
                        serialPort1 = null;
                    }

                }
                catch (Exception ex)
                {
                    // Any display error only re-enables the payment panel, and saving and printing
                    // go on.
                    panelpaymode.Enabled = true;
                }
                printqtnsts = 0;
                // If printqtn.txt exists, a print prompt panel is shown instead of printing, and
                // the method returns at once.
                if (File.Exists(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printqtn.txt")))
                {
                    printqtnsts = 1;
                    panelPRINT.Visible = true;
                    btnpyes.Focus();
                    return;
                }
                else
                {
                    // Without that file, the bill is printed directly. If showbalance.txt exists,
                    // the balance dialog is then shown modally.
                    printsbills();
                    panelpaymode.Visible = false;
                    if (File.Exists(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "showbalance.txt")))
                    {
                        Form balamnt = new Balanceamnt();
                        balamnt.ShowDialog();
                        balamnt.Close();
                    }



                }
            }
            catch (Exception ex)
            {
                // Any error during saving restores the day id and shows the full exception text.
                // Work already written to the database is not rolled back here.
                dayid = tmpdayid;
                MessageBox.Show(ex.ToString());
            }
            // The edit overrides set near the start are undone, so later bills use the current day
            // and shift again.
            dayid = tmpdayid;
            shiftid = tmpshiftid;
        }
    }
}
