/*
 * Builds the day-end summary for the closing in dayid and shows it in a modal preview. A one-row
 * header table gets the company details and the closing's start and end times. A second table gets
 * one row per report line: section headings are marked by "X" in its sts column, and most sections
 * end with a Total row. Sums come from scalar queries through dl and are parsed as float, while
 * optional sections depend on dtconfig's first row, Home.displayitem and a Billwise.txt file. Both
 * tables are then copied into the static Print.Dayend tables that the day-end printing code reads.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Data.SqlClient;
using Microsoft.Win32;
using System.Management;
using System.IO;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    public partial class AlltransactionReport : Form
    {
        /// <summary>
        /// Needs dayid to match a DAYEND row, TblCompany to have a row and dtconfig to have a first
        /// row with at least ten columns; a missing row throws before the preview opens.
        /// </summary>
        void printdayendpreview()
        {

            // csd and cd are reused as scratch sums across sections, while cash, csdr, cbf and acw
            // keep their values to the end for the Cash in Hand figure.
            float csd, cd, acw, to, cbf, csdr, cdr, apadv, cash, tot, tsd, emptot, rtn;
            // kj is the index of the next dayendtrans row: every Rows.Add is followed by writes to
            // Rows[kj] and then kj++, so kj equals the row count between steps. Adding a row
            // without advancing kj would make the next section overwrite it.
            int kj = 0;
            // Both tables are fields reused on every call, so rows and columns are cleared and
            // rebuilt; column positions matter because the printing code reads dt_data by index.
            dayend.Rows.Clear();
            dayend.Columns.Clear();
            dayend.Columns.Add("Company", typeof(string));
            dayend.Columns.Add("Address", typeof(string));
            dayend.Columns.Add("Header", typeof(string));
            dayend.Columns.Add("Phone", typeof(string));
            dayend.Columns.Add("Start Date", typeof(string));
            dayend.Columns.Add("Start Time", typeof(string));
            dayend.Columns.Add("End Date", typeof(string));
            dayend.Columns.Add("End Time", typeof(string));
            dayend.Columns.Add("Cashier", typeof(string));
            dayend.Columns.Add("Total Sale", typeof(string));
            dayend.Columns.Add("Discount", typeof(string));
            dayend.Columns.Add("Grand Total", typeof(string));
            dayend.Columns.Add("Closing Balance", typeof(string));
            dayend.Columns.Add("Difference", typeof(string));
            dayend.Columns.Add("Dayid", typeof(string));
            dayendtrans.Rows.Clear();
            dayendtrans.Columns.Clear();
            dayendtrans.Columns.Add("Particular", typeof(string));
            dayendtrans.Columns.Add("Amount", typeof(string));
            // sts holds "X" on section heading rows, which leave Amount empty.
            dayendtrans.Columns.Add("sts", typeof(string));
            System.Data.DataTable ci = new System.Data.DataTable();
            qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
            // Only the first TblCompany row is used; an empty table throws on Rows[0].
            ci = dl.dts(qry);

            dayend.Rows.Add();
            dayend.Rows[0][0] = ci.Rows[0][0];
            dayend.Rows[0][1] = ci.Rows[0][1];
            dayend.Rows[0][2] = "DAY END REPORT";
            // Tel and Mob are joined with one space into the Phone column.
            dayend.Rows[0][3] = ci.Rows[0][3] + " " + ci.Rows[0][4];

            qry = "select STARTDATE from DAYEND where dayid='" + dayid + "'";
            string start = "";
            // excScalar returns an empty string when no DAYEND row matches, and Convert.ToDateTime
            // then throws a FormatException.
            start = dl.excScalar(qry);
            DateTime d = Convert.ToDateTime(start);
            dayend.Rows[0][4] = d.ToString("dd/MM/yyyy");
            // A system time format containing H selects 24-hour time: 14:05:09 prints as 14:05:09,
            // otherwise as 2:05:09 PM, for example.
            if (Home.sysUIFormat.Contains("H"))
                dayend.Rows[0][5] = d.ToString("H:mm:ss");
            else
                dayend.Rows[0][5] = d.ToString("h:mm:ss tt");

            qry = "select ENDDATE from DAYEND where dayid='" + dayid + "'";
            string end = "";
            end = dl.excScalar(qry);
            d = Convert.ToDateTime(end);
            dayend.Rows[0][6] = d.ToString("dd/MM/yyyy");
            if (Home.sysUIFormat.Contains("H"))
                dayend.Rows[0][7] = d.ToString("H:mm:ss");
            else
                dayend.Rows[0][7] = d.ToString("h:mm:ss tt");

            // Cashier is the user logged in now, not a value read from the DAYEND row.
            dayend.Rows[0][8] = Home.username;
            // Opening and closing balances are summed over every DAYSHIFT row of the day. ISNULL
            // turns a day with no shifts into 0, so float.Parse gets a number.
            qry = "select ISNULL(sum(cast( op_balance as float)),0) from DAYSHIFT where dayid='" + dayid + "'";
            float op_bal = float.Parse(dl.excScalar(qry));
            qry = "select ISNULL(sum(cast( cl_balance as float)),0) from DAYSHIFT where dayid='" + dayid + "'";
            float cl_bal = float.Parse(dl.excScalar(qry));

            //cash And Bank Sale 
            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid  where t.cancel_sts='' and t.vch_type='Sale' and ac_id='" + 6 + "' and dr_cr='D' and s.dayid ='" + dayid + "'";
            // Cash Sale sums non-cancelled Sale-voucher debits to account 6 that are linked
            // through Tbl_salesdetails to this day. The next query sums debits to any account
            // whose cust_vend is Customer, reported as Credit Sale.
            csd = float.Parse(dl.excScalar(qry));
            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id   where t.cancel_sts='' and t.vch_type='Sale' and ac.cust_vend='Customer' and t.dr_cr='D' and s.dayid ='" + dayid + "'";
            cd = float.Parse(dl.excScalar(qry));
            // cash takes the cash sale now and ledger-6 inhouse amounts later; tot collects the
            // paymode section.
            cash = 0;
            tot = 0;
            tsd = 0;
            emptot = 0;
            // Heading rows get "X" in sts and no amount.
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Paymode Wise";
            dayendtrans.Rows[kj][2] = "X";
            kj++;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Cash Sale";
            // Amounts are formatted by cls.decimals and then stripped of commas, so a value
            // formatted as 1,250.00 is stored as 1250.00.
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csd)).Replace(",", "");
            cash += csd;
            tot += csd;
            kj++;
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Credit Sale";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(cd)).Replace(",", "");
            tot += cd;
            kj++;
            // Paymodes with id above 3 each get a row; ids up to 3 are left out of this loop.
            qry = "select id,Post_Ledger_id,name from tbl_paymod_master where id >'3'";
            dtpaymode = dl.dts(qry);
            for (int j = 0; j < dtpaymode.Rows.Count; j++)
            {
                // Counts the paymodes posting to the same nonzero ledger. When two or more share a
                // ledger, its debits would mix their sales, so the shared branch keeps only debits
                // whose narration equals this paymode's name and adds the paymode's own netamount
                // from the day's non-cancelled sales. A ledger id of 0 gives a count of 0 and
                // takes the other branch.
                qry = "select count(*) from tbl_paymod_master where Post_Ledger_id='" + dtpaymode.Rows[j][1].ToString() + "' and Post_Ledger_id<>'0'";
                int c = dl.intscalar(qry);
                if (c > 1)
                {
                    qry = "select ISNULL(sum(cast(netamount as float)),0) from Tbl_salesdetails where dayid='" + dayid + "' and paymode='" + dtpaymode.Rows[j][0].ToString() + "' and cancel_flg=''";
                    csd = float.Parse(dl.excScalar(qry));

                    // Apostrophes in the name are doubled so they stay inside the SQL string
                    // literal.
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid   where t.cancel_sts='' and t.narration='" + dtpaymode.Rows[j][2].ToString().Replace("'", "''") + "' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[j][1].ToString() + "' and dr_cr='D' and s.dayid ='" + dayid + "'";
                    csd = csd + float.Parse(dl.excScalar(qry));
                }
                else
                {
                    // With one paymode per ledger, every non-cancelled Sale debit to that ledger
                    // for the day counts.
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid   where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[j][1].ToString() + "' and dr_cr='D' and s.dayid ='" + dayid + "'";
                    csd = float.Parse(dl.excScalar(qry));
                }

                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = dtpaymode.Rows[j][2].ToString();
                dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csd)).Replace(",", "");
                // tot gathers cash, credit and every paymode amount, so the Total row below is
                // their sum.
                tot += csd;
                kj++;
            }
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Total";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(tot)).Replace(",", "");

            kj++;

            csdr = cdr = 0f;

            //cash And Bank Return 
            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid  where t.cancel_sts='' and t.vch_type='Sales Return' and ac_id='" + 6 + "' and dr_cr='C' and s.dayid ='" + dayid + "'";
            // Returns are the reverse postings: credits rather than debits on Sales Return
            // vouchers linked through Tbl_salesreturndetails, split again into account 6 and
            // customer accounts.
            csdr = float.Parse(dl.excScalar(qry));
            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id   where t.cancel_sts='' and t.vch_type='Sales Return' and ac.cust_vend='Customer' and t.dr_cr='C' and s.dayid ='" + dayid + "'";
            cdr = float.Parse(dl.excScalar(qry));


            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Sales Return";
            dayendtrans.Rows[kj][2] = "X";
            kj++;
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Cash SalesReturn";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csdr)).Replace(",", "");

            kj++;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Credit SalesReturn";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(cdr)).Replace(",", "");
            kj++;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Total";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csdr + cdr)).Replace(",", "");
            kj++;


            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Total Sale";
            // Net sales: with tot 1000, a cash return of 50 and a credit return of 20, Total Sale
            // is 1000 - 70 = 930.
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(tot - (csdr + cdr))).Replace(",", "");
            kj++;
            // dtconfig's first row turns optional sections on: column 1 here, then 0 for
            // categories, 9 for companies and 3 for employees. Only the exact text True counts,
            // and this test does not trim.
            if (Convert.ToString(dtconfig.Rows[0][1]) == "True")
            {

                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "Inhouse Account";
                dayendtrans.Rows[kj][2] = "X";
                kj++;
                // Every paymode except ids 2 and 3 is listed, and each row sums the inhouse
                // amounts whose typeid equals that paymode's ledger id.
                qry = "select id,Post_Ledger_id,name from tbl_paymod_master where id <>'3' and id<>'2'";
                dtpaymode = dl.dts(qry);
                for (int j = 0; j < dtpaymode.Rows.Count; j++)
                {
                    qry = "select ISNULL(sum(cast(amount as float)),0) from inhouse where dayid ='" + dayid + "' and typeid='" + dtpaymode.Rows[j][1].ToString() + "'";
                    csd = float.Parse(dl.excScalar(qry));

                    dayendtrans.Rows.Add();
                    dayendtrans.Rows[kj][0] = "Inhouse Account " + dtpaymode.Rows[j][2].ToString();
                    dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csd)).Replace(",", "");

                    // Inhouse amounts on ledger 6 also count toward cash in hand; Convert.ToInt32
                    // throws if the ledger id is not a number.
                    if (Convert.ToInt32(dtpaymode.Rows[j][1].ToString()) == 6)
                        cash += csd;

                    // tsd totals every inhouse row whatever its ledger.
                    tsd += csd;
                    kj++;
                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "Total";
                dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(tsd)).Replace(",", "");
                kj++;
            }

            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Voucher Entry";
            dayendtrans.Rows[kj][2] = "X";
            kj++;

            //cash And Bank Receipt 
            qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_receiptdetails]  WHERE Debit_acnt=6 and dayid='" + dayid + "'" +
           "  and transactionid  NOT IN(SELECT Transid  FROM [Tbl_receiptagainstdetails])";
            // Receipts split on the debit account: account 6 goes to cbf, shown as Cash Receipt,
            // and any other goes to to, shown as Bank Receipt. Receipts whose transactionid
            // appears in Tbl_receiptagainstdetails are left out of both.
            cbf = float.Parse(dl.excScalar(qry));
            qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_receiptdetails]  WHERE Debit_acnt<>6 and dayid='" + dayid + "'" +
            "  and transactionid  NOT IN(SELECT Transid  FROM [Tbl_receiptagainstdetails])";
            to = float.Parse(dl.excScalar(qry));

            //cash And Bank Payment
            qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_paymentdetails]  WHERE Credit_acnt=6 and dayid='" + dayid + "'";
            // Payments split the same way on the credit account: acw for account 6, shown as Cash
            // Payment, and apadv otherwise, shown as Bank Payment. This section has no Total row.
            acw = float.Parse(dl.excScalar(qry));
            qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_paymentdetails]  WHERE Credit_acnt<>6 and dayid='" + dayid + "'";
            apadv = float.Parse(dl.excScalar(qry));

            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Cash Receipt";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(cbf)).Replace(",", "");
            kj++;
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Bank Receipt";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(to)).Replace(",", "");
            kj++;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Cash Payment";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(acw)).Replace(",", "");
            kj++;
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Bank Payment";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(apadv)).Replace(",", "");
            kj++;
            // csd is reset before each optional section because it becomes that section's running
            // total.
            csd = 0;
            //catergory
            if (Convert.ToString(dtconfig.Rows[0][0]).Trim() == "True")
            {
                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "CATEGORY";
                dayendtrans.Rows[kj][2] = "X";
                kj++;
                System.Data.DataTable dtitem = new DataTable();
                // Categories with id above 1 are scanned. Only those with a positive amount for
                // the day get a row, and the Total adds just those rows.
                qry = "SELECT Id,Name  FROM item_category WHERE ID >1 ";
                dtitem = dl.dts(qry);
                for (int j = 0; j < dtitem.Rows.Count; j++)
                {
                    cd = 0;
                    qry = "select isnull( sum(cast(sm.netamount  as float)),0)  from Tbl_salesdetails  as sd join Tbl_salemaster  as sm on sd.Transactionid =sm.Transactionid    join tbl_item_master  as im on sm.item_id =im.id " +
                     "where  sd.dayid='" + dayid + "'  and im.category='" + dtitem.Rows[j][0].ToString() + "' and sd.cancel_flg=''";
                    cd = float.Parse(dl.excScalar(qry));
                    if (cd > 0)
                    {
                        dayendtrans.Rows.Add();
                        dayendtrans.Rows[kj][0] = dtitem.Rows[j][1].ToString();
                        dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(cd)).Replace(",", "");
                        csd += cd;
                        kj++;
                    }
                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "Total";
                dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csd)).Replace(",", "");
                kj++;
            }

            csd = 0;

            //company
            if (Convert.ToString(dtconfig.Rows[0][9]).Trim() == "True")
            {
                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "COMPANY";
                dayendtrans.Rows[kj][1] = "";
                kj++;
                System.Data.DataTable dtitem = new DataTable();
                qry = "SELECT Id,Name  FROM item_company  WHERE ID >1 ";
                dtitem = dl.dts(qry);
                for (int j = 0; j < dtitem.Rows.Count; j++)
                {
                    cd = 0;
                    // Items are matched on im.COMPANY. As with categories, id 1 is skipped and
                    // zero amounts get no row.
                    qry = "select isnull( sum(cast(sm.netamount  as float)),0)  from Tbl_salesdetails  as sd join Tbl_salemaster  as sm on sd.Transactionid =sm.Transactionid    join tbl_item_master  as im on sm.item_id =im.id " +
                   "where  sd.dayid='" + dayid + "'  and im.COMPANY='" + dtitem.Rows[j][0].ToString() + "'  and sd.cancel_flg='' ";
                    cd = float.Parse(dl.excScalar(qry));
                    if (cd > 0)
                    {


                        dayendtrans.Rows.Add();
                        dayendtrans.Rows[kj][0] = dtitem.Rows[j][1].ToString();
                        dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(cd)).Replace(",", "");
                        csd += cd;
                        kj++;
                    }
                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "Total";
                dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csd)).Replace(",", "");
                kj++;
            }

            csd = 0;

            //product
            if (Home.displayitem == "True")
            {

                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "PRODUCT WISE";
                dayendtrans.Rows[kj][2] = "X";
                kj++;
                System.Data.DataTable dtitem = new DataTable();
                // Gives one row per item with its gross sales for the day from non-cancelled
                // details.
                qry = "SELECT distinct b.Name,ISNULL(sum(cast(a.netamount as float)),0),b.id FROM Tbl_salemaster  as a left join tbl_item_master as b on a.item_id =b.Id left join Tbl_salesdetails as sd on a.Transactionid =sd.Transactionid   WHERE sd.dayid='" + dayid + "' and sd.cancel_flg='' group by b.Name,b.id";
                dtitem = dl.dts(qry);
                for (int j = 0; j < dtitem.Rows.Count; j++)
                {
                    // Items with positive sales show sales minus that item's non-cancelled returns
                    // for the same day: 300 sold and 50 returned prints 250, and 250 is added to
                    // the section total.
                    if (float.Parse(dtitem.Rows[j][1].ToString()) > 0)
                    {
                        qry = "select ISNULL(sum(cast(a.netamount as float)),0) FROM Tbl_salesreturnmaster  as a left join tbl_item_master as b on a.item_id =b.Id left join Tbl_salesreturndetails as sd on a.Transactionid =sd.Transactionid   WHERE sd.dayid='" + dayid + "' and sd.cancel_sts='' and a.item_id='" + dtitem.Rows[j][2].ToString() + "'";
                        rtn = float.Parse(dl.excScalar(qry));
                        dayendtrans.Rows.Add();
                        dayendtrans.Rows[kj][0] = dtitem.Rows[j][0].ToString();
                        dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(float.Parse(dtitem.Rows[j][1].ToString()) - rtn)).Replace(",", "");
                        csd += float.Parse(dtitem.Rows[j][1].ToString()) - rtn;
                        kj++;
                    }
                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "Total";
                dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csd)).Replace(",", "");
                kj++;
            }

            csd = 0;

            //employee
            if (Convert.ToString(dtconfig.Rows[0][3]).Trim() == "True")
            {
                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "EMPLOYEE WISE";
                dayendtrans.Rows[kj][2] = "X";
                kj++;
                // Every employee with id above 1 gets a row, including those with no sales, unlike
                // in the category and company sections.
                qry = "SELECT id,name FROM tbl_employee WHERE ID>1";
                dtpaymode = dl.dts(qry);
                for (int j = 0; j < dtpaymode.Rows.Count; j++)
                {
                    // Sales are tied to an employee through the Salesman column.
                    qry = "select ISNULL( SUM(cast(netamount as float)),0) from Tbl_salesdetails where Salesman='" + dtpaymode.Rows[j][0] + "' and dayid='" + dayid + "'  and cancel_flg=''";
                    csd = float.Parse(dl.excScalar(qry));
                    dayendtrans.Rows.Add();
                    dayendtrans.Rows[kj][0] = dtpaymode.Rows[j][1].ToString();
                    dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csd)).Replace(",", "");
                    emptot += csd;
                    kj++;
                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "Total";
                dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(emptot)).Replace(",", "");
                kj++;
            }

            //vat
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "VAT AMOUNT";
            dayendtrans.Rows[kj][2] = "X";
            kj++;
            qry = "select ISNULL( SUM(cast(tax_amnt as float)),0) from Tbl_salemaster as a join Tbl_salesdetails as b on a.Transactionid =b.Transactionid  where  b.dayid='" + dayid + "'  and b.cancel_flg=''";
            // VAT is the day's sale tax minus the tax on its returns, both excluding cancelled
            // records. The row label is fixed text and not computed from any rate.
            csd = float.Parse(dl.excScalar(qry));

            qry = "select ISNULL( SUM(cast(tax_amnt as float)),0) from Tbl_salesreturnmaster as a join Tbl_salesreturndetails as b on a.Transactionid =b.Transactionid  where  b.dayid='" + dayid + "'  and b.cancel_sts=''";
            csd -= float.Parse(dl.excScalar(qry));

            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "5% VAT AMOUNT";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csd)).Replace(",", "");
            kj++;

            // A Billwise.txt file in the program's base directory turns on a per-bill list. Its
            // query has no cancel filter, so cancelled bills are listed and counted here.
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, @"Billwise.txt")))
            {
                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "Bill Wise";
                dayendtrans.Rows[kj][2] = "X";
                kj++;
                qry = "select sno,netamount from Tbl_salesdetails where dayid ='" + dayid + "'";
                csd = 0;

                dtpaymode = dl.dts(qry);
                for (int j = 0; j < dtpaymode.Rows.Count; j++)
                {


                    dayendtrans.Rows.Add();
                    dayendtrans.Rows[kj][0] = dtpaymode.Rows[j][0].ToString();
                    dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(dtpaymode.Rows[j][1].ToString().Replace(",", "")));
                    // Commas are removed before parsing, and the Total sums the parsed values, not
                    // the row text.
                    csd += float.Parse(dtpaymode.Rows[j][1].ToString().Replace(",", ""));

                    kj++;
                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[kj][0] = "Total";
                dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(csd)).Replace(",", "");
                kj++;

            }
            //Cash in Hand
            cash = cash + cbf - acw - csdr;
            // cash is now the cash sale plus ledger-6 inhouse amounts plus cash receipts, minus
            // cash payments and cash returns: 500 + 100 + 200 - 80 - 20 = 700.
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Cash in Hand";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(cash)).Replace(",", "");
            kj++;

            //Opening Cash
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Opening Cash";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(op_bal)).Replace(",", "");
            kj++;

            //Cash Balance
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Cash Balance";
            // Cash Balance is cash in hand plus opening cash, so 700 with 1000 opening gives 1700.
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(cash + op_bal)).Replace(",", "");
            kj++;

            //closing Balance
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Closing Balance";
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(cl_bal)).Replace(",", "");
            kj++;

            //Difference
            dayendtrans.Rows.Add();
            dayendtrans.Rows[kj][0] = "Difference";
            // Difference is the closing balance minus the cash balance: 1650 against 1700 prints
            // -50. It is negative when less was closed than expected.
            dayendtrans.Rows[kj][1] = cls.decimals(Convert.ToDecimal(cl_bal - (cash + op_bal))).Replace(",", "");
            kj++;


            // Print.Dayend holds static tables read by the printing code. Clearing their rows
            // first stops a previous report's lines from piling up, and Merge then copies the new
            // rows, matching columns by name and adding any that are missing.
            PointofSale.PLL.Print.Dayend.dt_data.Rows.Clear();
            PointofSale.PLL.Print.Dayend.dt_reports.Rows.Clear();
            PointofSale.PLL.Print.Dayend.dt_data.Merge(dayend);
            PointofSale.PLL.Print.Dayend.dt_reports.Merge(dayendtrans);
            Form Dayendpreview = new PointofSale.PLL.Print.DayendPreview();
            // ShowDialog blocks until the preview is closed, so Close runs only afterwards.
            Dayendpreview.ShowDialog();
            Dayendpreview.Close();
        }
    }
}
