/*
 * Builds an all-transaction summary for the chosen period and shows it in Gridreport. It runs a
 * series of scalar SQL sums over the transactions, sales, sales-return, receipt and payment tables
 * and keeps each total in a form field. It then lays those totals out as rows of dt_reports. Every
 * query is limited either to the selected day id (when chbdayend is checked) or to the from/to
 * date range, and always to Home.counter; a location filter is added whenever Home.tmplocation is
 * not 1. Pay modes read from tbl_paymod_master each get their own sale line. A progress panel
 * stays visible during the run and is refreshed between steps.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using CrystalDecisions.Shared;
using CrystalDecisions.CrystalReports.Engine;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Data.OleDb;



namespace PointofSale.PLL
{
    public partial class AlltransactionReport : Form
    {
        /// <summary>
        /// Runs the whole report synchronously on the UI thread. It first fills the shared totals
        /// fields (cashsale, creditsale, paymodesale, the return, receipt and payment totals,
        /// opening and closing) and the aray slots, in that order. Only then does it write rows,
        /// because the row layout reads those fields. Every DB call goes through dl (excScalar,
        /// intscalar, dts). Each result is summed in SQL and wrapped in ISNULL(...,0), so an empty
        /// match gives 0 rather than a null that Convert.ToDecimal would have to handle.
        /// </summary>
        void dis()
        {
            // Hides the creditors panel and shows the progress panel, which is hidden again at the
            // very end once the grid is built.
            panelcreditors.Visible = false;
            panelprogressbar.Visible = true;
            // The bar is stepped from 1 to 10 as the query groups finish. Application.DoEvents
            // lets the form repaint between the blocking queries, so the bar actually moves.
            progressBar1.Value = 1;
            Application.DoEvents();

            // The day id is only taken when the combo has a selection. With no selection, dayid
            // keeps whatever value it last held, and the day-end queries below use that value.
            if (Convert.ToString(cmbdayid.SelectedValue) != "")
            {
                dayid = Convert.ToInt32(cmbdayid.SelectedValue);
            }
                
            // The table is rebuilt from scratch on each run: three string columns, with amounts
            // stored as already-formatted text from cls.decimals.
            dt_reports.Rows.Clear();
            dt_reports.Columns.Clear();
            dt_reports.Columns.Add("InvoiceNo", typeof(string));
            dt_reports.Columns.Add("Party", typeof(string));
            dt_reports.Columns.Add("Value", typeof(string));
            
            // Resets the accumulators before any query runs. This matters most for paymodesale,
            // which is built with += in the pay-mode loop and would otherwise carry over the
            // previous run's total.
            cashreceipt = chequereceipt = cashpayment = chequepayment = opening = opening = salesreturncash = salesreturncredit = salesreturn = cashpurchase = creditpurchase = totalpurchase = cashsale = creditsale = paymodesale = 0;
            // The header shows dates as dd/MM/yyyy, while the SQL strings below use MM/dd/yyyy.
            // The two formats are independent.
            txtheader.Text = "All Transaction Summary From " + fromdatepicker.Value.ToString("dd/MM/yyyy") + " To " + todatepicker.Value.ToString("dd/MM/yyyy");
            dt_reports.Rows.Clear();
            // Padding the dates to 00:00:00 and 23:59:59 makes the BETWEEN filters cover both end
            // days in full. For example, 05/01 to 05/03 matches anything from the start of the 1st
            // to the last second of the 3rd.
            fromdate = fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00";
            todate = todatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59";
            // The same four-way branch repeats for nearly every total below. The day-end box
            // selects a dayid filter on the detail table instead of a date range on t.date.
            // Home.tmplocation == 1 drops the location condition; any other value adds one.
            if (chbdayend.Checked)
            {
                if (Home.tmplocation == 1)
                {
                    // Cash sale: non-cancelled Sale vouchers debiting account 6. The left join to
                    // Tbl_salesdetails supplies the dayid, counter and location columns used in
                    // the filter.
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                       " where t.cancel_sts='' and t.vch_type='Sale' and ac_id='6' and dr_cr='D' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                    " where t.cancel_sts='' and t.vch_type='Sale' and ac_id='6' and dr_cr='D' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "' and s.location='" + Home.location + "'";
                }
            }
            else
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                " where t.cancel_sts='' and t.vch_type='Sale' and ac_id='6' and dr_cr='D' " +
                                "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                " where t.cancel_sts='' and t.vch_type='Sale' and ac_id='6' and dr_cr='D' " +
                                "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "'  and s.location='" + Home.location + "'";
                }
            }
            // The scalar comes back as a float sum and is converted to decimal for the field
            // arithmetic below.
            cashsale = Convert.ToDecimal(dl.excScalar(qry));
            progressBar1.Value = 2;
            Application.DoEvents();
            // Credit sale: Sale debits posted to accounts whose cust_vend is Customer or Vendor,
            // found through the join to tblAccounts.
            if (chbdayend.Checked)
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id " +
                        "  where t.cancel_sts='' and t.vch_type='Sale' and (ac.cust_vend='Customer' or ac.cust_vend='Vendor') and t.dr_cr='D' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id " +
                        "  where t.cancel_sts='' and t.vch_type='Sale' and (ac.cust_vend='Customer' or ac.cust_vend='Vendor') and t.dr_cr='D' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "' and s.location='" + Home.location + "'";
                }
            }
            else
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id " +
                       "  where t.cancel_sts='' and t.vch_type='Sale' and (ac.cust_vend='Customer'  or ac.cust_vend='Vendor') and t.dr_cr='D' " +
                       "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id " +
                      "  where t.cancel_sts='' and t.vch_type='Sale' and (ac.cust_vend='Customer'  or ac.cust_vend='Vendor') and t.dr_cr='D' " +
                      "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "' and s.location='" + Home.location + "'";
                }
            }
            creditsale = Convert.ToDecimal(dl.excScalar(qry));
            progressBar1.Value = 3;
            Application.DoEvents();
            // Loads the extra pay modes (those with id above 3). Column 1 is the ledger they post
            // to and column 2 is the name shown on the report. Rows are used by position, so
            // dtpaymode and aray stay in step by index n.
            qry = "select id,Post_Ledger_id,name from tbl_paymod_master where id >'3'";
            dtpaymode = dl.dts(qry);
            for (int n = 0; n < dtpaymode.Rows.Count; n++)
            {
                // Counts how many pay modes share this mode's posting ledger. The extra condition
                // Post_Ledger_id <> '0' makes a mode with ledger 0 count as zero, so it falls to
                // the single-ledger branch.
                qry = "select count(*) from tbl_paymod_master where Post_Ledger_id='" + dtpaymode.Rows[n][1] + "' and Post_Ledger_id<>'0'";
                int i = dl.intscalar(qry);


                // When two or more modes post to the same ledger, a ledger total alone cannot be
                // split between them. The amount for this mode is therefore built from two sums:
                // the netamount of sales recorded with this paymode id, plus ledger debits whose
                // narration equals the mode's name.
                if (i > 1)
                {
                    if (chbdayend.Checked)
                    {
                        if (Home.tmplocation == 1)
                        {
                            qry = "select ISNULL(sum(cast(netamount as float)),0) from Tbl_salesdetails where paymode='" + dtpaymode.Rows[n][0] + "' and cancel_flg='' and dayid='" + dayid + "' and counter ='" + Home.counter + "'";
                            // aray[n] first holds the raw netamount sum. It is then overwritten
                            // with that value plus the ledger sum, rounded through cls.decimals.
                            aray[n] = dl.excScalar(qry);
                            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                    "  where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[n][1] + "'and t.narration='" + dtpaymode.Rows[n][2] + "' and dr_cr='D' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "'";
                            aray[n] = cls.decimals(Convert.ToDecimal(dl.excScalar(qry)) + Convert.ToDecimal(aray[n]));
                        }
                        else
                        {
                            qry = "select ISNULL(sum(cast(netamount as float)),0) from Tbl_salesdetails where paymode='" + dtpaymode.Rows[n][0] + "' and cancel_flg='' and dayid='" + dayid + "' and counter ='" + Home.counter + "' and location='" + Home.location + "'";
                            aray[n] = dl.excScalar(qry);
                            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                    "  where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[n][1] + "'and t.narration='" + dtpaymode.Rows[n][2] + "' and dr_cr='D' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "' and location='" + Home.location + "'";
                            aray[n] = cls.decimals(Convert.ToDecimal(dl.excScalar(qry)) + Convert.ToDecimal(aray[n]));
                        }
                    }
                    else//(chbdayend.Checked)
                    {
                        if (Home.tmplocation == 1)
                        {
                            qry = "select ISNULL(sum(cast(netamount as float)),0) from Tbl_salesdetails where (invdate between '" + fromdate + "' and '" + todate + "') and paymode='" + dtpaymode.Rows[n][0] + "' and cancel_flg='' and counter ='" + Home.counter + "'";
                            aray[n] = dl.excScalar(qry);
                            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                   "  where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[n][1] + "' and t.narration='" + dtpaymode.Rows[n][2] + "' and dr_cr='D' " +
                                   "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "'";
                            aray[n] = cls.decimals(Convert.ToDecimal(dl.excScalar(qry)) + Convert.ToDecimal(aray[n]));
                        }
                        else
                        {
                            qry = "select ISNULL(sum(cast(netamount as float)),0) from Tbl_salesdetails where (invdate between '" + fromdate + "' and '" + todate + "') and paymode='" + dtpaymode.Rows[n][0] + "' and cancel_flg='' and counter ='" + Home.counter + "'  and location='" + Home.location + "'";
                            aray[n] = dl.excScalar(qry);
                            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                   "  where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[n][1] + "' and t.narration='" + dtpaymode.Rows[n][2] + "' and dr_cr='D' " +
                                   "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "'  and location='" + Home.location + "'";
                            aray[n] = cls.decimals(Convert.ToDecimal(dl.excScalar(qry)) + Convert.ToDecimal(aray[n]));
                        }
                    }//(chbdayend.Checked)
                }
                else
                {
                    // The ledger belongs to this mode alone, so its value is simply the sum of
                    // Sale debits posted to that ledger account.
                    if (chbdayend.Checked)
                    {
                        if (Home.tmplocation == 1)
                        {
                            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                    "  where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[n][1] + "' and dr_cr='D' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "'";
                        }
                        else
                        {
                            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                    "  where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[n][1] + "' and dr_cr='D' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "' and s.location='" + Home.location + "'";
                        }
                    }
                    else//(chbdayend.Checked)
                    {
                        if (Home.tmplocation == 1)
                        {
                            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                  "  where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[n][1] + "' and dr_cr='D' " +
                                  "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "'";
                        }
                        else
                        {
                            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                                  "  where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[n][1] + "' and dr_cr='D' " +
                                  "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "' and s.location='" + Home.location + "'";
                        }
                    }//(chbdayend.Checked)
                    // One assignment serves all four filter variants, because each branch above
                    // only builds qry.
                    aray[n] = dl.excScalar(qry);
                }
                // Each mode's amount, from either branch, is added to the running pay-mode total.
                // For example, modes worth 150 and 250 give paymodesale = 400.
                paymodesale += Convert.ToDecimal(aray[n]);
            }
            progressBar1.Value = 4;
            Application.DoEvents();
            // Total sale is the sum of the three sale kinds. For example, 1000 cash + 300 credit +
            // 400 pay-mode = 1700.
            totalsale = cashsale + creditsale + paymodesale;
            if (chbdayend.Checked)
            {
                if (Home.tmplocation == 1)
                {
                    // Cash sales return mirrors cash sale: Sales Return vouchers crediting account
                    // 6, joined to Tbl_salesreturndetails for the day, counter and location
                    // filters.
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid " +
                      " where t.cancel_sts='' and t.vch_type='Sales Return' and ac_id='6' and dr_cr='C' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid " +
                      " where t.cancel_sts='' and t.vch_type='Sales Return' and ac_id='6' and dr_cr='C' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "' and s.location='" + Home.location + "' ";
                }
            }
            else//(chbdayend.Checked)
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid " +
                       " where t.cancel_sts='' and t.vch_type='Sales Return' and ac_id='6' and dr_cr='C' " +
                       "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid " +
                       " where t.cancel_sts='' and t.vch_type='Sales Return' and ac_id='6' and dr_cr='C' " +
                       "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "' and s.location='" + Home.location + "'";
                }
            }//(chbdayend.Checked)
            salesreturncash = Convert.ToDecimal(dl.excScalar(qry));
            if (chbdayend.Checked)
            {
                if (Home.tmplocation == 1)
                {
                    // Credit sales return: Sales Return credits to party accounts. In day-end mode
                    // only cust_vend = 'Customer' is matched; in date-range mode both Customer and
                    // Vendor are matched.
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id  " +
                        " where t.cancel_sts='' and t.vch_type='Sales Return' and ac.cust_vend='Customer' and t.dr_cr='C' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id  " +
                        " where t.cancel_sts='' and t.vch_type='Sales Return' and ac.cust_vend='Customer' and t.dr_cr='C' and s.dayid='" + dayid + "' and s.counter ='" + Home.counter + "'  and s.location='" + Home.location + "' ";
                }
            }
            else
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id  " +
                        " where t.cancel_sts='' and t.vch_type='Sales Return' and (ac.cust_vend='Customer' or ac.cust_vend='Vendor') and t.dr_cr='C' " +
                        "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id  " +
                        " where t.cancel_sts='' and t.vch_type='Sales Return' and (ac.cust_vend='Customer' or ac.cust_vend='Vendor') and t.dr_cr='C' " +
                        "and (t.date between '" + fromdate + "' and '" + todate + "') and s.counter ='" + Home.counter + "' and s.location='" + Home.location + "' ";
                }
            }
            progressBar1.Value = 5;
            Application.DoEvents();
            salesreturncredit = Convert.ToDecimal(dl.excScalar(qry));
            // For example, 50 cash return + 20 credit return gives salesreturn = 70, which is
            // shown as the total on the return line.
            salesreturn = salesreturncash + salesreturncredit;
            // Cash receipts: Receipt vouchers debiting account 6 in the company/year
            // Home.company_id. Rows with p.dayid = '0' are excluded in both filter modes.
            if (chbdayend.Checked)
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_receiptdetails as p on t.Trans_id =p.transactionid " +
                        " where t.ac_id ='6' and t.dr_cr ='D' and t.fyid ='" + Home.company_id + "' and t.vch_type='Receipt' and t.cancel_sts='' and p.dayid='" + dayid + "' and p.counter='" + Home.counter + "' and p.dayid <>'0'";
                }
                else
                {
                    // In this branch Home.location is compared to p.counter and Home.counter to
                    // p.Location, the reverse of how the sales queries pair them. A change to
                    // either setting affects these receipt and payment filters differently from
                    // the sales ones.
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_receiptdetails as p on t.Trans_id =p.transactionid " +
                        " where t.ac_id ='6' and t.dr_cr ='D' and t.fyid ='" + Home.company_id + "' and t.vch_type='Receipt' and t.cancel_sts='' and p.dayid='" + dayid + "' and p.counter='" + Home.location + "' and p.dayid <>'0' and p.Location='" + Home.counter + "'";
                }
            }
            else
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_receiptdetails as p on t.Trans_id =p.transactionid " +
                        " where t.ac_id ='6' and t.dr_cr ='D' and t.fyid ='" + Home.company_id + "' and t.vch_type='Receipt' and t.cancel_sts='' " +
                        "and (t.date between '" + fromdate + "' and '" + todate + "') and p.counter='" + Home.counter + "' and p.dayid <>'0'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_receiptdetails as p on t.Trans_id =p.transactionid " +
                        " where t.ac_id ='6' and t.dr_cr ='D' and t.fyid ='" + Home.company_id + "' and t.vch_type='Receipt' and t.cancel_sts='' " +
                        "and (t.date between '" + fromdate + "' and '" + todate + "') and p.counter='" + Home.location + "' and p.dayid <>'0' and p.Location='" + Home.counter + "'";
                }
            }
            cashreceipt = Convert.ToDecimal(dl.excScalar(qry));
            // Cheque receipts use the same filters as cash receipts, except that the debit goes to
            // any account other than 6.
            if (chbdayend.Checked)
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_receiptdetails as p on t.Trans_id =p.transactionid " +
                        " where t.ac_id <>'6' and t.dr_cr ='D' and t.fyid ='" + Home.company_id + "' and t.vch_type='Receipt' and t.cancel_sts='' and p.dayid='" + dayid + "' and p.counter='" + Home.counter + "' and p.dayid <>'0'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_receiptdetails as p on t.Trans_id =p.transactionid " +
                        " where t.ac_id <>'6' and t.dr_cr ='D' and t.fyid ='" + Home.company_id + "' and t.vch_type='Receipt' and t.cancel_sts='' and p.dayid='" + dayid + "' and p.counter='" + Home.location + "' and p.dayid <>'0'  and p.Location='" + Home.counter + "'";
                }
            }
            else
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_receiptdetails as p on t.Trans_id =p.transactionid " +
                       " where t.ac_id <>'6' and t.dr_cr ='D' and t.fyid ='" + Home.company_id + "' and t.vch_type='Receipt' and t.cancel_sts='' " +
                       "and (t.date between '" + fromdate + "' and '" + todate + "') and p.dayid <>'0' and p.counter='" + Home.counter + "'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_receiptdetails as p on t.Trans_id =p.transactionid " +
                       " where t.ac_id <>'6' and t.dr_cr ='D' and t.fyid ='" + Home.company_id + "' and t.vch_type='Receipt' and t.cancel_sts='' " +
                       "and (t.date between '" + fromdate + "' and '" + todate + "') and p.dayid <>'0' and p.Location='" + Home.counter + "' and p.counter='" + Home.location + "'";
                }
            }
            progressBar1.Value = 6;
            Application.DoEvents();
            chequereceipt = Convert.ToDecimal(dl.excScalar(qry));
            // Cash payments: Payment vouchers crediting account 6, with the same company, cancel
            // and day-id rules as the receipts.
            if (chbdayend.Checked)
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_paymentdetails as p on t.Trans_id =p.transactionid "+
                        " where t.ac_id ='6' and t.dr_cr ='C' and t.fyid ='" + Home.company_id + "' and t.vch_type='Payment' and t.cancel_sts='' and p.dayid='" + dayid + "' and p.counter='" + Home.counter + "' and p.dayid <>'0'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_paymentdetails as p on t.Trans_id =p.transactionid " +
                        " where t.ac_id ='6' and t.dr_cr ='C' and t.fyid ='" + Home.company_id + "' and t.vch_type='Payment' and t.cancel_sts='' and p.dayid='" + dayid + "' and p.counter='" + Home.location + "' and p.Location ='" + Home.counter + "' and p.dayid <>'0'";
                }
            }
            else
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_paymentdetails as p on t.Trans_id =p.transactionid " +
                        " where t.ac_id ='6' and t.dr_cr ='C' and t.fyid ='" + Home.company_id + "' and t.vch_type='Payment' and t.cancel_sts='' " +
                        "and (t.date between '" + fromdate + "' and '" + todate + "') and p.counter='" + Home.counter + "' and p.dayid <>'0'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_paymentdetails as p on t.Trans_id =p.transactionid " +
                       " where t.ac_id ='6' and t.dr_cr ='C' and t.fyid ='" + Home.company_id + "' and t.vch_type='Payment' and t.cancel_sts='' " +
                       "and (t.date between '" + fromdate + "' and '" + todate + "') and p.counter='" + Home.location + "' and  p.Location ='" + Home.counter + "'  and p.dayid <>'0'";
                }
            }
            cashpayment = Convert.ToDecimal(dl.excScalar(qry));
            // Cheque payments: Payment credits to any account other than 6.
            if (chbdayend.Checked)
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_paymentdetails as p on t.Trans_id =p.transactionid " +
                       " where t.ac_id <>'6' and t.dr_cr ='C' and t.fyid ='" + Home.company_id + "' and t.vch_type='Payment' and t.cancel_sts='' and p.dayid='" + dayid + "' and p.counter='" + Home.counter + "' and p.dayid <>'0'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_paymentdetails as p on t.Trans_id =p.transactionid " +
                       " where t.ac_id <>'6' and t.dr_cr ='C' and t.fyid ='" + Home.company_id + "' and t.vch_type='Payment' and t.cancel_sts='' and p.dayid='" + dayid + "' and p.counter='" + Home.location + "' and p.location='" + Home.counter + "' and p.dayid <>'0'";
                }
            }
            else
            {
                if (Home.tmplocation == 1)
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_paymentdetails as p on t.Trans_id =p.transactionid " +
                        " where t.ac_id <>'6' and t.dr_cr ='C' and t.fyid ='" + Home.company_id + "' and t.vch_type='Payment' and t.cancel_sts='' " +
                        "and (t.date between '" + fromdate + "' and '" + todate + "') and p.counter='" + Home.counter + "' and p.dayid <>'0'";
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_paymentdetails as p on t.Trans_id =p.transactionid " +
                       " where t.ac_id <>'6' and t.dr_cr ='C' and t.fyid ='" + Home.company_id + "' and t.vch_type='Payment' and t.cancel_sts='' " +
                       "and (t.date between '" + fromdate + "' and '" + todate + "') and p.counter='" + Home.location + "' and p.location='" + Home.counter + "' and p.dayid <>'0'";
                }
            }
            chequepayment = Convert.ToDecimal(dl.excScalar(qry));
            progressBar1.Value = 7;
            Application.DoEvents();

            // The opening figure always uses dates before fromdate, whether or not the day-end box
            // is checked. It adds cash sales and cash receipts, then subtracts cash payments and
            // cash sales returns, all on account 6.
            opening = 0;
            if (Home.tmplocation == 1)
            {
                qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                         " where t.cancel_sts='' and t.vch_type='Sale' and ac_id='6' and dr_cr='D' and t.date <'" + fromdate + "' and s.counter ='" + Home.counter + "'";
            }
            else
            {
                qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid " +
                         " where t.cancel_sts='' and t.vch_type='Sale' and ac_id='6' and dr_cr='D' and t.date <'" + fromdate + "' and s.counter ='" + Home.counter + "' and s.location='" + Home.location + "'";
            }
            opening += Convert.ToDecimal(dl.excScalar(qry));
            if (Home.tmplocation == 1)
            {
                // With tmplocation == 1 this receipt query filters p.counter by Home.location. The
                // payment query below filters p.Location by Home.counter, so the two parts of the
                // opening figure are not matched on the same column.
                qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_receiptdetails as p on t.Trans_id =p.transactionid where ac_id ='6' and dr_cr ='D' and fyid ='" + Home.company_id + "' and vch_type='Receipt' and cancel_sts='' and date <'" + fromdate + "' and p.counter='" + Home.location + "' and p.dayid <>'0' ";
            }
            else
            {
                qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_receiptdetails as p on t.Trans_id =p.transactionid where ac_id ='6' and dr_cr ='D' and fyid ='" + Home.company_id + "' and vch_type='Receipt' and cancel_sts='' and date <'" + fromdate + "' and p.counter='" + Home.location + "' and p.location='" + Home.counter + "'  and p.dayid <>'0' ";
            }
            opening += Convert.ToDecimal(dl.excScalar(qry));
            if (Home.tmplocation == 1)
            {
                qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_paymentdetails as p on t.Trans_id =p.transactionid where t.ac_id ='6' and t.dr_cr ='C' and t.fyid ='" + Home.company_id + "' and t.vch_type='Payment' and t.cancel_sts='' and t.date < '" + fromdate + "' and p.Location='" + Home.counter + "' and p.dayid <>'0'";
            }
            else
            {
                qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t join Tbl_paymentdetails as p on t.Trans_id =p.transactionid where t.ac_id ='6' and t.dr_cr ='C' and t.fyid ='" + Home.company_id + "' and t.vch_type='Payment' and t.cancel_sts='' and t.date < '" + fromdate + "' and p.Location='" + Home.counter + "' and p.counter ='" + Home.location + "' and   p.dayid <>'0'";
            }
            opening -= Convert.ToDecimal(dl.excScalar(qry));
            if (Home.tmplocation == 1)
            {
                qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid " +
                        " where t.cancel_sts='' and t.vch_type='Sales Return' and ac_id='6' and dr_cr='C' and t.date < '" + fromdate + "' and s.counter ='" + Home.counter + "'";
            }
            else
            {
                qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid " +
                        " where t.cancel_sts='' and t.vch_type='Sales Return' and ac_id='6' and dr_cr='C' and t.date < '" + fromdate + "' and s.counter ='" + Home.counter + "' and s.location ='" + Home.location + "'";
            }
            opening -= Convert.ToDecimal(dl.excScalar(qry));
            progressBar1.Value = 8;
            Application.DoEvents();
            // k tracks the next free row index in dt_reports. All later rows are placed at fixed
            // offsets from it.
            int k = 0;
            // Closing cash = cashsale + cashreceipt + purchasereturncash - (cashpayment +
            // cashpurchase + salesreturncash). For example, 1000 + 200 + 0 - (300 + 0 + 50) = 850.
            // purchasereturncash is not reset in this method and keeps its current field value.
            // cashpurchase is always 0 here because of the reset at the start.
            closing =  cashsale + cashreceipt + purchasereturncash - (cashpayment + cashpurchase + salesreturncash);

            // Rows are added empty and then filled by index, so each Rows.Add must come before the
            // index it fills. Column 0 holds a line number, column 1 the label and column 2 the
            // amount.
            dt_reports.Rows.Add();
            dt_reports.Rows[0][0] = "1";
            dt_reports.Rows[0][1] = "  Cash Sale";
            dt_reports.Rows[0][2] = cls.decimals(cashsale);
            dt_reports.Rows.Add();
            dt_reports.Rows[1][1] = "  Credit Sale";
            dt_reports.Rows[1][2] = cls.decimals(creditsale);
            // Pay-mode rows start right after the two fixed sale rows. With three extra pay modes
            // they occupy rows 2 to 4 and k ends at 5.
            k = 2;
            for (int n = 0; n < dtpaymode.Rows.Count; n++)
            {
                dt_reports.Rows.Add();
                dt_reports.Rows[k][1] = "  " + dtpaymode.Rows[n][2] + " Sale";
                // aray[n] is written in the order of dtpaymode, so the label and amount on each
                // row belong to the same mode.
                dt_reports.Rows[k][2] = cls.decimals(Convert.ToDecimal(aray[n]));
                k++;
            }
            progressBar1.Value = 9;
            Application.DoEvents();
            // Layout after the pay modes, relative to k: separator at k, TOTAL SALE at k+1, two
            // blank rows, sales return at k+4, a blank row, then receipts and payments at k+6 to
            // k+9.
            dt_reports.Rows.Add();
            dt_reports.Rows[k][2] = "--------------------------";
            dt_reports.Rows.Add();
            dt_reports.Rows[k + 1][1] = "     TOTAL SALE";
            dt_reports.Rows[k + 1][2] = cls.decimals(totalsale);
            dt_reports.Rows.Add();
            dt_reports.Rows.Add();
            dt_reports.Rows.Add();
            dt_reports.Rows[k + 4][0] = "3";
            // The return row shows its cash and credit parts in the label text and the combined
            // return in the amount column.
            dt_reports.Rows[k + 4][1] = "  Sales Return     Cash :" + cls.decimals(salesreturncash) + " -  Credit :" + cls.decimals(salesreturncredit);
            dt_reports.Rows[k + 4][2] = cls.decimals(salesreturn);
            dt_reports.Rows.Add();
            dt_reports.Rows.Add();
            dt_reports.Rows[k + 6][0] = "5";
            dt_reports.Rows[k + 6][1] = "  Cash Receipts";
            dt_reports.Rows[k + 6][2] = cls.decimals(cashreceipt);
            dt_reports.Rows.Add();
            dt_reports.Rows[k + 7][0] = "6";
            dt_reports.Rows[k + 7][1] = "  Cheque Receipts";
            dt_reports.Rows[k + 7][2] = cls.decimals(chequereceipt);
            dt_reports.Rows.Add();
            dt_reports.Rows[k + 8][0] = "7";
            dt_reports.Rows[k + 8][1] = "  Cash Payments";
            dt_reports.Rows[k + 8][2] = cls.decimals(cashpayment);
            dt_reports.Rows.Add();
            dt_reports.Rows[k + 9][0] = "8";
            dt_reports.Rows[k + 9][1] = "  Cheque Payments";
            dt_reports.Rows[k + 9][2] = cls.decimals(chequepayment);

            // The balance block comes next: a separator at k+10 and the closing cash balance at
            // k+11, followed by two trailing blank rows at k+12 and k+13.
            dt_reports.Rows.Add();
            dt_reports.Rows[k + 10][1] = "------------------------------------------------------------------------";
            dt_reports.Rows.Add();
            dt_reports.Rows[k + 11][1] = "             TOTAL CASH BALANCE";
            dt_reports.Rows[k + 11][2] = cls.decimals(closing);

            dt_reports.Rows.Add();
            progressBar1.Value = 10;
            Application.DoEvents();
            dt_reports.Rows.Add();
            // Binding happens only after every row is filled, so the grid shows the finished
            // table. The table always has k + 14 rows; since k is at least 2, that is at least 16
            // rows.
            Gridreport.DataSource = dt_reports;

            // Column 0, the line number, is hidden. The label is left-aligned and the amount
            // right-aligned to read like a statement.
            Gridreport.ColumnHeadersVisible = false;
            Gridreport.Columns[0].Width = 40;
            Gridreport.Columns[2].Width = 120;
            Gridreport.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            Gridreport.Columns[0].Visible = false;
            Gridreport.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            Gridreport.Columns[2].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            // These colour indices are absolute grid positions and do not move with k. For
            // example, with no extra pay modes (k = 2), row 6 is the sales return line, row 7 a
            // blank row and row 11 the cheque payments line.
            Gridreport.Rows[0].DefaultCellStyle.ForeColor = Color.Green;
            Gridreport.Rows[6].DefaultCellStyle.ForeColor = Color.Green;
            Gridreport.Rows[7].DefaultCellStyle.ForeColor = Color.Green;
            // Green when closing is above zero. Red covers both zero and negative balances.
            if (closing > 0)
            {
                Gridreport.Rows[11].DefaultCellStyle.ForeColor = Color.Green;
            }
            else
            {
                Gridreport.Rows[11].DefaultCellStyle.ForeColor = Color.Red;
            }
            Gridreport.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
            Gridreport.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
            Gridreport.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None;
            // Sorting is turned off because the row order is the layout itself; sorting would
            // scatter separators and totals.
            foreach (DataGridViewColumn column in Gridreport.Columns)
            {
                column.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            // Selects and scrolls to the last (blank) row first. Setting CurrentCell to column 2
            // of row 12 then moves the current cell there, which exists because the table has at
            // least 16 rows.
            Gridreport.Rows[Gridreport.Rows.Count - 1].Selected = true;
            Gridreport.FirstDisplayedScrollingRowIndex = Gridreport.Rows.Count - 1;
            Gridreport.Focus();
            Gridreport.CurrentCell = Gridreport.Rows[12].Cells[2];
            Gridreport.Refresh();
            // Hides the amount label and box and the progress panel, leaving only the finished
            // grid visible.
            label12.Visible = false;
            txtamnt.Visible = false;
            panelprogressbar.Visible = false;
        }
    }
}
