/*
 * Builds and prints the day-end report for the day in dayid. The method reads the company header,
 * the start and end times, shift balances and many SQL sums through dl. It writes one header row
 * into dayend and a list of label and amount rows into dayendtrans. Sections are added in a fixed
 * order, some only when a dtconfig flag, Home.displayitem or a Billwise.txt file allows them. Both
 * tables are then merged into the static tables of Print.Dayend, and a PrintDocument is sent to
 * the printer named in printerconfig.txt.
 */
using System;
using System.Data;
using System.IO;
using PointofSale.DAL;
using System.Drawing.Printing;
using System.Drawing;
using System.Resources;
using System.Drawing.Design;
using System.Windows.Forms;


namespace PointofSale.PLL
{
    public partial class AlltransactionReport : System.Windows.Forms.Form
    {
        //to print dayend
        private void printdayend()
        {
            // Running totals are all float: each SQL sum is cast to float, read as text and parsed
            // with float.Parse, so amounts carry single-precision rounding before cls.decimals
            // formats them.
            float cat_sale = 0;
            float sale_amnt1 = 0;
            float sale_amnt2 = 0;
            float sale_return_cash = 0;
            float voucher_cr = 0;
            float voucher_bnk = 0;
            float payment_cs = 0;
            float payment_bnk = 0;
            float inhouse_total = 0;
            // index is the position of the next row in dayendtrans. Every Rows.Add() is followed
            // by writes at Rows[index] and then index++, so the two must stay in step or a value
            // lands on the wrong row.
            int index = 0;
            //print day end 

            dayend.Rows.Clear();
            // Clearing the columns as well as the rows rebuilds the schema on each call, so
            // running the report twice does not throw on duplicate column names.
            dayend.Columns.Clear();
            // dayend holds a single header row whose cells are written by position further down (0
            // is Company, 4 is Start Date, 8 is Cashier), so inserting a column here shifts every
            // later index.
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
            // dayendtrans is a two-column list of label text and formatted amount, filled top to
            // bottom in the order it is printed.
            dayendtrans.Columns.Add("Particular", typeof(string));
            dayendtrans.Columns.Add("Amount", typeof(string));
            DataTable dt = new DataTable();

            qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
            dt = dl.dts(qry);

            dayend.Rows.Add();
            // Only the first TblCompany row is read, and an empty table throws here. Phone joins
            // Tel and Mob with a space, and the third cell gets fixed heading text instead of the
            // TRN column.
            dayend.Rows[0][0] = dt.Rows[0][0];
            dayend.Rows[0][1] = dt.Rows[0][1];
            dayend.Rows[0][2] = "DAY END REPORT";
            dayend.Rows[0][3] = dt.Rows[0][3].ToString() + " " + dt.Rows[0][4].ToString();

            qry = "select STARTDATE from DAYEND where dayid='" + dayid + "'";
            string dat = "";
            dat = dl.excScalar(qry);
            // Convert.ToDateTime parses the returned text with the current culture. Text that is
            // not a date throws before anything is printed, because this line lies outside the try
            // block.
            DateTime dts = Convert.ToDateTime(dat);

            dayend.Rows[0][4] = dts.ToString("dd/MM/yyyy");


            // A system UI format containing "H" selects the 24-hour clock: 14:05:09 prints as
            // "14:05:09", otherwise as "2:05:09 PM".
            if (Home.sysUIFormat.Contains("H"))
            {
                dayend.Rows[0][5] = dts.ToString("H:mm:ss");
            }
            else
            {
                dayend.Rows[0][5] = dts.ToString("h:mm:ss tt");
            }


            qry = "select ENDDATE from DAYEND where dayid='" + dayid + "'";
            string dat1 = "";
            dat1 = dl.excScalar(qry);
            // dts is reused for the end time, with the same date format and clock choice as the
            // start.
            dts = Convert.ToDateTime(dat1);

            dayend.Rows[0][6] = dts.ToString("dd/MM/yyyy");

            if (Home.sysUIFormat.Contains("H"))
            {
                dayend.Rows[0][7] = dts.ToString("H:mm:ss");
            }
            else
            {
                dayend.Rows[0][7] = dts.ToString("h:mm:ss tt");
            }
            // The cashier cell comes from Home.username, not from the DAYEND record.
            dayend.Rows[0][8] = Home.username;

            // Opening cash sums op_balance over every shift of the day, and ISNULL makes a day
            // with no shifts return 0 so float.Parse still gets a number. For example, shifts
            // opening with 100 and 50 give cbal = 150.
            qry = "select ISNULL(sum(cast( op_balance as float)),0) from DAYSHIFT where dayid='" + dayid + "'";

            float cbal = float.Parse(dl.excScalar(qry));

            // cbal2 is the summed closing balance, compared at the end with the computed cash
            // balance.
            qry = "select ISNULL(sum(cast( cl_balance as float)),0) from DAYSHIFT where dayid='" + dayid + "'";

            float cbal2 = float.Parse(dl.excScalar(qry));
            
            // Sums the debit postings on account 6 of non-cancelled Sale vouchers. Because s.dayid
            // is tested in the WHERE clause, the left join behaves like an inner join, and
            // transactions with no matching sales detail are left out.
            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid  where t.cancel_sts='' and t.vch_type='Sale' and ac_id='6' and dr_cr='D' and s.dayid ='" + dayid + "'";
            float cashsales = float.Parse(dl.excScalar(qry));
            // Credit sales are debit postings of Sale vouchers on any account whose cust_vend is
            // 'Customer'.
            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id   where t.cancel_sts='' and t.vch_type='Sale' and ac.cust_vend='Customer' and t.dr_cr='D' and s.dayid ='" + dayid + "'";
            float creditsales = float.Parse(dl.excScalar(qry));
            // gt accumulates the paymode-wise total: cash, credit and every further paymode.
            float gt = 0.0F;

            sale_return_cash = sale_amnt1 = 0.0F;

            float a = 0;

            // An amount of "X" marks a section heading row. Every section below starts the same
            // way.
            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Paymode Wise";
            dayendtrans.Rows[index][1] = "X";
            index++;


            //CASH SALE
            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Cash Sale";
            // Any commas are removed from the formatted text, so the printed amounts carry no
            // group separators.
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cashsales)).Replace(",", "");
            // Only cash sales go into sale_amnt1, which later feeds Cash in Hand. Credit sales are
            // shown and counted in gt but are not cash.
            sale_amnt1 += cashsales;
            gt += cashsales;
            index++;
            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Credit Sale";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(creditsales)).Replace(",", "");
            gt += creditsales;
            index++;

            qry = "select id,Post_Ledger_id,name from tbl_paymod_master where id >'3'";
            dtpaymode = dl.dts(qry);
            for (int i = 0; i < dtpaymode.Rows.Count; i++)
            {
                // cnt counts the paymodes posting to the same ledger, ignoring ledger '0'. When a
                // ledger is shared, ac_id alone cannot tell the paymodes apart. The amount is then
                // this paymode's sales netamount plus the ledger debits whose narration equals the
                // paymode name. Otherwise it is simply the ledger's debits.
                qry = "select count(*) from tbl_paymod_master where Post_Ledger_id='" + dtpaymode.Rows[i][1] + "' and Post_Ledger_id<>'0'";
                int cnt = dl.intscalar(qry);
                if (cnt > 1)
                {
                    qry = "select ISNULL(sum(cast(netamount as float)),0) from Tbl_salesdetails where dayid='" + dayid + "' and paymode='" + dtpaymode.Rows[i][0] + "' and cancel_flg=''";
                    a = float.Parse(dl.excScalar(qry));
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid   where t.cancel_sts='' and t.narration='" + dtpaymode.Rows[i][2] + "' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[i][1] + "' and dr_cr='D' and s.dayid ='" + dayid + "'";
                    a += float.Parse(dl.excScalar(qry));
                }
                else
                {
                    qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesdetails as s on t.Trans_id=s.Transactionid   where t.cancel_sts='' and  t.vch_type='Sale' and ac_id='" + dtpaymode.Rows[i][1] + "' and dr_cr='D' and s.dayid ='" + dayid + "'";
                    a = float.Parse(dl.excScalar(qry));
                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = dtpaymode.Rows[i][2];
                dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(a)).Replace(",", "");
                // Each paymode amount raises gt but not sale_amnt1, so it has no effect on Cash in
                // Hand.
                gt += a;
                index++;

            }

            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Total";
            // The total is gt. For example, cash 500, credit 200 and one card paymode 300 give
            // 1000.
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(gt)).Replace(",", "");
            index++;


            float cashsalesret = 0;
            float degpur = 0;

            //SALES RETURN
            cashsalesret = degpur = 0.0F;
            // The sales return queries mirror the sales ones, using the credit side and
            // Tbl_salesreturndetails. cashsalesret is subtracted from Cash in Hand later.
            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid  where t.cancel_sts='' and t.vch_type='Sales Return' and ac_id='6' and dr_cr='C' and s.dayid ='" + dayid + "'";
            cashsalesret = float.Parse(dl.excScalar(qry));

            qry = "select ISNULL(sum(cast(amount_rs as float)),0) from Tbl_transactions as t left join Tbl_salesreturndetails as s on t.Trans_id=s.Transactionid left join tblAccounts as ac on t.ac_id=ac.id   where t.cancel_sts='' and t.vch_type='Sales Return' and ac.cust_vend='Customer' and t.dr_cr='C' and s.dayid ='" + dayid + "'";

            degpur = float.Parse(dl.excScalar(qry));
            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Sales Return";
            dayendtrans.Rows[index][1] = "X";
            index++;


            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Cash SalesReturn";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cashsalesret)).Replace(",", "");
            index++;



            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Credit SalesReturn";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(degpur)).Replace(",", "");
            index++;


            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Total";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cashsalesret + degpur)).Replace(",", "");
            index++;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Total Sale";
            // Total Sale nets returns from gt. For example, 1000 - (80 + 20) = 900.
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(gt - (cashsalesret + degpur))).Replace(",", "");
            index++;


            // Cell 1 of the first dtconfig row turns on the inhouse section. This test compares
            // without Trim, unlike the other config flags.
            if (Convert.ToString(dtconfig.Rows[0][1]) == "True")
            {
                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "Inhouse Account";
                dayendtrans.Rows[index][1] = "X";
                index++;

                // This section uses a different paymode filter, every id except 2 and 3, and
                // matches inhouse.typeid against the paymode's ledger id.
                qry = "select id,Post_Ledger_id,name from tbl_paymod_master where id <>'3' and id<>'2'";
                dtpaymode = dl.dts(qry);
                for (int i = 0; i < dtpaymode.Rows.Count; i++)
                {
                    qry = "select ISNULL(sum(cast(amount as float)),0) from inhouse where dayid ='" + dayid + "' and typeid='" + dtpaymode.Rows[i][1] + "'";
                    a = float.Parse(dl.excScalar(qry));

                    dayendtrans.Rows.Add();
                    dayendtrans.Rows[index][0] = "Inhouse Account " + dtpaymode.Rows[i][2];
                    dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(a)).Replace(",", "");

                    // Only inhouse amounts on ledger 6 are added to sale_amnt1 and so to Cash in
                    // Hand. A ledger id that is not numeric throws here.
                    if (Convert.ToInt32(dtpaymode.Rows[i][1].ToString()) == 6)
                    {
                        sale_amnt1 += a;
                    }

                    inhouse_total += a;
                    index++;
                }

                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "Total";
                dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(inhouse_total)).Replace(",", "");
                index++;
            }

            //voucher entry
            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Voucher Entry";
            dayendtrans.Rows[index][1] = "X";
            index++;

            // Receipts are split by whether the debit account is 6. Receipts whose transaction
            // appears in Tbl_receiptagainstdetails are excluded from both sums.
            qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_receiptdetails]  WHERE Debit_acnt=6 and dayid='" + dayid + "'  and transactionid  NOT IN(SELECT Transid  FROM [Tbl_receiptagainstdetails])";
            voucher_cr = float.Parse(dl.excScalar(qry));

            qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_receiptdetails]  WHERE Debit_acnt<>6 and dayid='" + dayid + "'  and transactionid  NOT IN(SELECT Transid  FROM [Tbl_receiptagainstdetails])";
            voucher_bnk = float.Parse(dl.excScalar(qry));

            // Payments sum Debitamnt but split on the credit account, 6 versus all others. The
            // same two queries feed Cash Payment and Bank Payment.
            qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_paymentdetails]  WHERE Credit_acnt=6 and dayid='" + dayid + "'";
            payment_cs = float.Parse(dl.excScalar(qry));

            qry = "  SELECT ISNULL(sum(cast(Debitamnt as float)),0) FROM [Tbl_paymentdetails]  WHERE Credit_acnt<>6 and dayid='" + dayid + "'";
            payment_bnk = float.Parse(dl.excScalar(qry));

            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Cash Receipt";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(voucher_cr)).Replace(",", "");
            index++;
            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Bank Receipt";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(voucher_bnk)).Replace(",", "");
            index++;
            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Cash Payment";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(payment_cs)).Replace(",", "");
            index++;
            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Bank Payment";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(payment_bnk)).Replace(",", "");
            index++;

            cat_sale = 0;
            // Cell 0 of the config row enables the category section. Categories with id greater
            // than 1 are listed, but only those with positive net sales get a row, and the total
            // adds only those rows.
            if (Convert.ToString(dtconfig.Rows[0][0]).Trim() == "True")
            {
                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "CATEGORY";
                dayendtrans.Rows[index][1] = "X";
                index++;

                dt_reports = new DataTable();

                qry = "SELECT Id,Name  FROM item_category WHERE ID >1 ";
                dt_reports = dl.dts(qry);

                for (int i = 0; i < dt_reports.Rows.Count; i++)
                {
                    // sale_amnt2 is reset for each category, so a failed parse can never carry a
                    // previous category's value.
                    sale_amnt2 = 0;
                    qry = "select isnull( sum(cast(sm.netamount  as float)),0)  from Tbl_salesdetails  as sd join Tbl_salemaster  as sm on sd.Transactionid =sm.Transactionid    join tbl_item_master  as im on sm.item_id =im.id where  sd.dayid='" + dayid + "'  and im.category='" + dt_reports.Rows[i][0] + "' and sd.cancel_flg=''";
                    sale_amnt2 = float.Parse(dl.excScalar(qry));
                    if (sale_amnt2 > 0)
                    {
                        dayendtrans.Rows.Add();
                        dayendtrans.Rows[index][0] = dt_reports.Rows[i][1];
                        dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(sale_amnt2)).Replace(",", "");
                        cat_sale += sale_amnt2;
                        index++;
                    }
                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "Total";
                dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cat_sale)).Replace(",", "");
                index++;
            }


            // cat_sale is reused as the running total of each optional section and is reset to 0
            // before each one starts.
            cat_sale = 0;

            // The company section repeats the category logic against item_company and im.COMPANY,
            // gated by cell 9 of the config row.
            if (Convert.ToString(dtconfig.Rows[0][9]).Trim() == "True")
            {


                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "COMPANY";
                dayendtrans.Rows[index][1] = "X";
                index++;

                dt_reports = new DataTable();

                qry = "SELECT Id,Name  FROM item_company  WHERE ID >1 ";
                dt_reports = dl.dts(qry);

                for (int i = 0; i < dt_reports.Rows.Count; i++)
                {
                    sale_amnt2 = 0;
                    qry = "select isnull( sum(cast(sm.netamount  as float)),0)  from Tbl_salesdetails  as sd join Tbl_salemaster  as sm on sd.Transactionid =sm.Transactionid    join tbl_item_master  as im on sm.item_id =im.id where  sd.dayid='" + dayid + "'  and im.COMPANY='" + dt_reports.Rows[i][0] + "'  and sd.cancel_flg='' ";
                    sale_amnt2 = float.Parse(dl.excScalar(qry));
                    if (sale_amnt2 > 0)
                    {
                        dayendtrans.Rows.Add();
                        dayendtrans.Rows[index][0] = dt_reports.Rows[i][1];
                        dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(sale_amnt2)).Replace(",", "");
                        cat_sale += sale_amnt2;
                        index++;
                    }
                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "Total";
                dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cat_sale)).Replace(",", "");
                index++;
            }


            cat_sale = 0;
            // The product section groups the day's non-cancelled sale lines by item. For each item
            // with positive sales, it subtracts that item's returns for the day. For example, 120
            // sold and 20 returned prints 100. An item with returns but no sales gets no row.
            if (Home.displayitem == "True")
            {


                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "PRODUCT WISE";
                dayendtrans.Rows[index][1] = "X";
                index++;

                dt_reports = new DataTable();

                qry = "SELECT distinct b.Name,ISNULL(sum(cast(a.netamount as float)),0),b.id FROM Tbl_salemaster  as a left join tbl_item_master as b on a.item_id =b.Id left join Tbl_salesdetails as sd on a.Transactionid =sd.Transactionid   WHERE sd.dayid='" + dayid + "' and sd.cancel_flg='' group by b.Name,b.id";
                dt_reports = dl.dts(qry);

                for (int i = 0; i < dt_reports.Rows.Count; i++)
                {

                    if (float.Parse(dt_reports.Rows[i][1].ToString()) >0)
                    {
                        qry = "select ISNULL(sum(cast(a.netamount as float)),0) FROM Tbl_salesreturnmaster  as a left join tbl_item_master as b on a.item_id =b.Id left join Tbl_salesreturndetails as sd on a.Transactionid =sd.Transactionid   WHERE sd.dayid='" + dayid + "' and sd.cancel_sts='' and a.item_id='" + dt_reports.Rows[i][2] + "'";
                        // sale_return_cash is overwritten per item here. Cash in Hand uses
                        // cashsalesret, not this variable.
                        sale_return_cash = float.Parse(dl.excScalar(qry));

                        dayendtrans.Rows.Add();
                        dayendtrans.Rows[index][0] = dt_reports.Rows[i][0];
                        dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(float.Parse(dt_reports.Rows[i][1].ToString()) - sale_return_cash)).Replace(",", "");
                        cat_sale += (float.Parse(dt_reports.Rows[i][1].ToString()) - sale_return_cash);
                        index++;
                    }
                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "Total";
                dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cat_sale)).Replace(",", "");
                index++;
            }

            cat_sale = 0;
            // Cell 3 of the config row enables the employee section. Every employee with id above
            // 1 gets a row, even when their sales are 0.
            if (Convert.ToString(dtconfig.Rows[0][3]).Trim() == "True")
            {

                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "EMPLOYEE WISE";
                dayendtrans.Rows[index][1] = "X";
                index++;

                qry = "SELECT id,name FROM tbl_employee WHERE ID>1";
                dtpaymode = dl.dts(qry);
                for (int i = 0; i < dtpaymode.Rows.Count; i++)
                {
                    qry = "select ISNULL( SUM(cast(netamount as float)),0) from Tbl_salesdetails where Salesman='" + dtpaymode.Rows[i][0] + "' and dayid='" + dayid + "'  and cancel_flg=''";
                    a = float.Parse(dl.excScalar(qry));

                    dayendtrans.Rows.Add();
                    dayendtrans.Rows[index][0] = dtpaymode.Rows[i][1].ToString();
                    dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(a)).Replace(",", "");
                    cat_sale += a;
                    index++;

                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "Total";
                dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cat_sale)).Replace(",", "");
                index++;
            }




            // The VAT line is sales tax minus sales return tax for the day. The label text is
            // fixed and is not derived from the tax rates in the data.
            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "VAT AMOUNT";
            dayendtrans.Rows[index][1] = "X";
            index++;

            qry = "select ISNULL( SUM(cast(tax_amnt as float)),0) from Tbl_salemaster as a join Tbl_salesdetails as b on a.Transactionid =b.Transactionid  where  b.dayid='" + dayid + "'  and b.cancel_flg=''";
            a = float.Parse(dl.excScalar(qry));

            qry = "select ISNULL( SUM(cast(tax_amnt as float)),0) from Tbl_salesreturnmaster as a join Tbl_salesreturndetails as b on a.Transactionid =b.Transactionid  where  b.dayid='" + dayid + "'  and b.cancel_sts=''";
            a -= float.Parse(dl.excScalar(qry));

            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "5% VAT AMOUNT";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(a)).Replace(",", "");
            index++;

            //Bill wise
            if (File.Exists(Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Billwise.txt")))
            {

                // This section is added only when Billwise.txt exists in the application folder;
                // the file's content is not read. The query has no cancel_flg filter, so every
                // bill of the day is listed by its sno.
                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "Bill Wise";
                dayendtrans.Rows[index][1] = "X";
                index++;

                qry = "select sno,netamount from Tbl_salesdetails where dayid ='" + dayid + "'";
                dtpaymode = dl.dts(qry);
                cat_sale = 0;
                for (int i = 0; i < dtpaymode.Rows.Count; i++)
                {
                    dayendtrans.Rows.Add();
                    dayendtrans.Rows[index][0] = dtpaymode.Rows[i][0].ToString();
                    dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(dtpaymode.Rows[i][1].ToString().Replace(",", "")));
                    cat_sale += float.Parse(dtpaymode.Rows[i][1].ToString().Replace(",", ""));
                    index++;

                }
                dayendtrans.Rows.Add();
                dayendtrans.Rows[index][0] = "Total";
                dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cat_sale)).Replace(",", "");
                index++;
            }


            float incash_banke = 0;
            // Cash in Hand is cash receipts minus cash payments minus cash sales returns, plus
            // sale_amnt1 (cash sales and ledger-6 inhouse amounts). For example, 300 - 100 - 80 +
            // (500 + 50) = 670.
            incash_banke = voucher_cr - payment_cs - cashsalesret;

            incash_banke += sale_amnt1;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "-------------------------------------------";
            dayendtrans.Rows[index][1] = "-----------";
            index++;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Cash in Hand";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(incash_banke)).Replace(",", "");
            index++;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Opening Cash";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cbal)).Replace(",", "");
            index++;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Cash Balance";
            // Cash Balance adds the opening cash. For example, 670 + 150 = 820.
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(incash_banke + cbal)).Replace(",", "");
            index++;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Closing Balance";
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cbal2)).Replace(",", "");
            index++;

            dayendtrans.Rows.Add();
            dayendtrans.Rows[index][0] = "Difference";
            // Difference is the closing balance minus Cash Balance. For example, a closing of 800
            // against 820 gives -20, so a negative value means less was closed than computed.
            dayendtrans.Rows[index][1] = cls.decimals(Convert.ToDecimal(cbal2 - (incash_banke + cbal))).Replace(",", "");
            index++;


            // The static report tables are emptied first so an earlier report's rows are not
            // printed again. Merge then appends this run's rows and, by default, adds any columns
            // they lack.
            PointofSale.PLL.Print.Dayend.dt_data.Rows.Clear();
            PointofSale.PLL.Print.Dayend.dt_reports.Rows.Clear();

            PointofSale.PLL.Print.Dayend.dt_data.Merge(dayend);
            PointofSale.PLL.Print.Dayend.dt_reports.Merge(dayendtrans);
            string pth = "";
            // Writes a file named ".txt" holding one empty line in the application folder. It is
            // then opened as streamToPrint, which stays open while pd.Print() runs and is closed
            // in the finally block even if printing throws.
            pth = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, ".txt");
            StreamWriter eStream = new StreamWriter(pth);
            eStream.WriteLine("");
            eStream.Close();
            pd = new PrintDocument();
            try
            {
                this.streamToPrint = new StreamReader(pth);
                try
                {
                    // The font fields are assigned before pd.Print(), so they are already set when
                    // the PrintPage handler runs.
                    printFontotheritem = new System.Drawing.Font("Times New Roman", 9, FontStyle.Bold);
                    printFonthead = new System.Drawing.Font("Arial", 12, FontStyle.Bold);
                    printFontaddress = new System.Drawing.Font("Lucida Console", 10, FontStyle.Regular);
                    printFont = new System.Drawing.Font("Lucida Console", 13, FontStyle.Regular);
                    printFontother = new System.Drawing.Font("Calibri", 11, FontStyle.Regular);
                    printFontitem = new System.Drawing.Font("Calibri", 10, FontStyle.Bold);

                    // Zero margins let the handler draw from the page edge.
                    pd.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);

                    // The printer name is the first line of printerconfig.txt. A missing file, or
                    // an empty one (ReadLine gives null, so Replace throws), ends in the catch
                    // below as a message box.
                    StreamReader sr = new StreamReader(Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
                    string printer = sr.ReadLine();
                    printer = printer.Replace("\n", "");
                    sr.Close();
                    string pname = dl.excScalar(qry);
                    pd.PrinterSettings.PrinterName = printer;
                    // A new PrintDocument is created on each call, so the handler is attached only
                    // once per document. pd.Print() raises PrintPage before it returns.
                    pd.PrintPage += new PrintPageEventHandler(pd_PrintPages);
                    pd.Print();

                }
                finally
                {
                    this.streamToPrint.Close();
                }
            }
            catch (Exception ex)
            {
                // Only failures inside the try, meaning file access, printer setup and printing,
                // are shown as a message. Query or parse errors earlier in the method reach the
                // caller.
                MessageBox.Show(ex.Message);
            }

        }

    }
}
