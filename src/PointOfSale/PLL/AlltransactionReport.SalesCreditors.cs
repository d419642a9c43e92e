/*
 * Loads report data into grids and prints it. pd_PrintCategory and pd_PrintPagessalesall are
 * PrintPage handlers that draw the rows of the shared table dt, and salesreportall fills dt with
 * the sales listing. The handlers also share state with the form: itemrowcnt is the next row index
 * to print, newwcnt gates the one-time header, and label12/txtamnt supply the closing total line.
 * The party box, its suggestion list and its Validated handler set custid, which btnsearch_Click_1
 * combines with the date pickers to build a running-balance ledger. The header is drawn only while
 * newwcnt is 0, so newwcnt must be 0 before a print run starts.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using PointofSale.DAL;



namespace PointofSale.PLL
{
public partial class AlltransactionReport : System.Windows.Forms.Form
{
   
    #region "Register Printing"
    /// <summary>
    /// Prints the category summary, with dt columns 0 = name, 1 = quantity and 2 = amount. It
    /// resets itemrowcnt, never breaks out of the row loop and never sets HasMorePages to true, so
    /// every row goes onto one page.
    /// </summary>
    private void pd_PrintCategory(object sender, System.Drawing.Printing.PrintPageEventArgs ev)
    {

        String[] L = new String[2];
        String[] l_ItemDescription = new String[10];
        String[] F_amt = new String[10];
        String[] UnitPrice = new String[10];
        String[] T_amt = new String[10];
        String[] GovtTax = new String[10];
        int linecount = 0;
        Single yPos = 0f;
        string count = null;
        string ph = "";


        string text;

        linesPerPage = 6.768f;
        // print params
        System.Drawing.Size sz = new System.Drawing.Size(int.MaxValue, int.MinValue);

        // Restarting at 0 on each call makes the row loop begin with the first row of dt.
        itemrowcnt = 0;
      
        linecount = 0;
        // newwcnt becomes 1 once the header is drawn, so later calls in the same run skip the
        // header block.
        if (newwcnt == 0)
        {

            DataTable dt1 = new DataTable();
            // Only the first row of TblCompany is read and its column 0 (print_name) is used, so
            // at least one company row is needed or Rows[0] throws.
            qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
            dt1 = dl.dts(qry);
            ph = dt1.Rows[0][0].ToString();
            // Centres the company name roughly at 10 units per space. A 10-character name gives 12
            // - 5 = 7, so x = 70. A 30-character name gives -3, which is clamped to 0, so x = 0.
            int spaces = 12 - (ph.Length / 2);
            if (spaces < 0)
            {
                spaces = 0;
            }
            var strheader = ph;
            Size textSize = System.Windows.Forms.TextRenderer.MeasureText(strheader, printFonthead1, sz);
            // Each header line sits at topMargin plus linecount lines of printFont height. The
            // data rows below use printFonthead height instead.
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(ph, printFonthead1, System.Drawing.Brushes.Black,
                (float)(spaces * 10), yPos, new StringFormat());

            linecount++;

            // The second increment leaves a blank line under the company name.
            linecount++;
            strheader = txtheader.Text;
            textSize = System.Windows.Forms.TextRenderer.MeasureText(strheader, printFonthead1, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(txtheader.Text, printFonthead1, System.Drawing.Brushes.Black,
                30, yPos, new StringFormat());
            linecount++;
            linecount++;

            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(fromdatepicker.Value.ToString("dd/MM/yyyy") + "  To " + todatepicker.Value.ToString("dd/MM/yyyy"), printFonthead1, System.Drawing.Brushes.Black,
               50, yPos, new StringFormat());
            linecount++;
            textSize = System.Windows.Forms.TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead1, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead1, System.Drawing.Brushes.Black,
                leftMargin, yPos, new StringFormat());

            linecount++;

            // These header x positions (Qty 140, Amount 210) match those of the data rows below,
            // so the values line up under their titles.
            textSize = System.Windows.Forms.TextRenderer.MeasureText("Category", printFonthead1, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Category", printFonthead1, System.Drawing.Brushes.Black,
                leftMargin, yPos, new StringFormat());






            textSize = System.Windows.Forms.TextRenderer.MeasureText("", printFonthead1, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("", printFonthead, System.Drawing.Brushes.Black,
                50, yPos, new StringFormat());
            textSize = System.Windows.Forms.TextRenderer.MeasureText("Qty", printFonthead1, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Qty",
                printFonthead1, System.Drawing.Brushes.Black, 140,
                yPos, new StringFormat());
            textSize = System.Windows.Forms.TextRenderer.MeasureText("Amount", printFonthead1, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Amount", printFonthead1, System.Drawing.Brushes.Black,
                210, yPos, new StringFormat());

            linecount++;
            textSize = System.Windows.Forms.TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead1, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead1, System.Drawing.Brushes.Black,
                leftMargin, yPos, new StringFormat());


            linecount++;

            newwcnt = 1;

        }
        // Indices 0 to Count-1 print data rows. Index Count draws nothing but still advances
        // linecount, which gives a blank line. Index Count+1 prints the total. With 3 rows, i =
        // 0..2 are rows, i = 3 is the gap and i = 4 is the total.
        for (int i = itemrowcnt; i < dt.Rows.Count + 2; i++)
        {
            if (i == dt.Rows.Count + 1)
            {

                Size textSize = System.Windows.Forms.TextRenderer.MeasureText(txtamnt.Text, printFonthead1, sz);
                yPos = topMargin + (linecount * printFonthead.GetHeight(ev.Graphics));
                // The total line joins label12's caption and the txtamnt value filled by the
                // report loader.
                ev.Graphics.DrawString(label12.Text + "  " + txtamnt.Text, printFonthead1, System.Drawing.Brushes.Black,
                  140, yPos, new StringFormat());

            }

            else if (i < dt.Rows.Count)
            {


                string l_DO = dt.Rows[i][0].ToString();
                
                // A cell that reads as an empty string, which is what DBNull gives, makes
                // Convert.ToDecimal throw a FormatException.
                string _Billamt=cls.decimals(Convert.ToDecimal(dt.Rows[i][2].ToString()));
                string  qty=dt.Rows[i][1].ToString();
                
                Size textSize = System.Windows.Forms.TextRenderer.MeasureText(l_DO, printFontitem1, sz);
                yPos = topMargin + (linecount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(l_DO, printFontitem1, System.Drawing.Brushes.Black,
               0, yPos, new StringFormat());



                textSize = System.Windows.Forms.TextRenderer.MeasureText(qty, printFontitem1, sz);
                yPos = topMargin + (linecount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(qty, printFontitem1, System.Drawing.Brushes.Black,
                 140, yPos, new StringFormat());
                textSize = System.Windows.Forms.TextRenderer.MeasureText(_Billamt, printFontitem1, sz);
                yPos = topMargin + (linecount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(_Billamt, printFontitem1, System.Drawing.Brushes.Black,
                 210, yPos, new StringFormat());
                
                // Only data rows are counted here, so after the loop itemrowcnt equals
                // dt.Rows.Count.
                itemrowcnt++;

            }

            linecount++;
        }

        // The loop starts at 0 and never breaks, so this test holds after every call and the page
        // is marked as the last.
        if (itemrowcnt == dt.Rows.Count)
        {
            ev.HasMorePages = false;
        }

    }



    #endregion

    #region "bills Printing"
    /// <summary>
    /// Prints the sales bill list across as many pages as needed. Each call resumes at itemrowcnt
    /// and stops once 48 lines are used. itemrowcnt is not reset here, so it must be 0 before
    /// printing starts.
    /// </summary>
    private void pd_PrintPagessalesall(object sender, System.Drawing.Printing.PrintPageEventArgs ev)
    {


       

        int linecount = 0;
        Single yPos = 0f;
        string count = null;
        string ph = "";


        string text;
      
      

        linesPerPage = 6.768f;
        // print params
        System.Drawing.Size sz = new System.Drawing.Size(int.MaxValue, int.MinValue);

     
        linecount = 0;
        if (newwcnt == 0)
        {

            DataTable dt1 = new DataTable();
            qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
            dt1 = dl.dts(qry);
            ph = dt1.Rows[0][0].ToString();
            // This uses the same centring as the category print: x = (12 - length/2) * 10, with
            // negative values clamped to 0.
            int spaces = 12 - (ph.Length / 2);
            if (spaces < 0)
            {
                spaces = 0;
            }
            var strheader = ph;
            Size textSize = System.Windows.Forms.TextRenderer.MeasureText(strheader, printFonthead1, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(ph, printFonthead1, System.Drawing.Brushes.Black,
                (float)(spaces * 10), yPos, new StringFormat());

            linecount++;

            linecount++;
            strheader = txtheader.Text;
            textSize = System.Windows.Forms.TextRenderer.MeasureText(strheader, printFonthead, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(txtheader.Text, printFonthead, System.Drawing.Brushes.Black,
                70, yPos, new StringFormat());
            linecount++;
            linecount++;

            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(fromdatepicker.Value.ToString("dd/MM/yyyy") + "  To " + todatepicker.Value.ToString("dd/MM/yyyy"), printFonthead1, System.Drawing.Brushes.Black,
               50, yPos, new StringFormat());
            linecount++;
            linecount++;
            textSize = System.Windows.Forms.TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead, System.Drawing.Brushes.Black,
                leftMargin, yPos, new StringFormat());

            linecount++;

            textSize = System.Windows.Forms.TextRenderer.MeasureText("Bill", printFonthead, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            // Column titles sit at leftMargin, 50, 170 and 235, which match the data-row x
            // positions 0, 50, 170 and 235.
            ev.Graphics.DrawString("BilL", printFonthead, System.Drawing.Brushes.Black,
                leftMargin, yPos, new StringFormat());






            textSize = System.Windows.Forms.TextRenderer.MeasureText("Customer", printFonthead, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Customer", printFonthead, System.Drawing.Brushes.Black,
                50, yPos, new StringFormat());
            textSize = System.Windows.Forms.TextRenderer.MeasureText("Paymode", printFonthead, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Paymode",
                printFonthead, System.Drawing.Brushes.Black, 170,
                yPos, new StringFormat());
            textSize = System.Windows.Forms.TextRenderer.MeasureText("Amt", printFonthead, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Amt", printFonthead, System.Drawing.Brushes.Black,
                235, yPos, new StringFormat());

            linecount++;
            textSize = System.Windows.Forms.TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead, sz);
            yPos = topMargin + (linecount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead, System.Drawing.Brushes.Black,
                leftMargin, yPos, new StringFormat());


            newwcnt = 1;

        }
        // Starting from itemrowcnt lets a continuation page pick up at the first row the previous
        // page did not print.
        for (int i = itemrowcnt; i < dt.Rows.Count + 2; i++)
        {
            if (i == dt.Rows.Count + 1)
            {

                Size textSize = System.Windows.Forms.TextRenderer.MeasureText(txtamnt.Text, printFonthead, sz);
                yPos = topMargin + (linecount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(label12.Text + "   " + txtamnt.Text, printFonthead, System.Drawing.Brushes.Black,
                  180, yPos, new StringFormat());

            }

            else if (i < dt.Rows.Count)
            {
                

                // Column indexes follow the select list in salesreportall: 1 = BillNo, 3 =
                // Customer, 4 = Paymode, 5 = Amount. Reordering that query changes what is printed
                // here.
                string l_DO = dt.Rows[i][1].ToString();
                string cname = dt.Rows[i][3].ToString();
                string pmode = dt.Rows[i][4].ToString();
               string _amt=cls.decimals(Convert.ToDecimal(dt.Rows[i][5].ToString()));

               
               // Pads pay-mode names of 1 or 2 characters to 3 characters. "A" becomes "  A",
               // which has length 3, so the next check does not add another space. "CR" becomes "
               // CR".
               if (pmode.Length == 1)
               {
                   pmode = "  " + pmode;
               }
               if (pmode.Length == 2)
               {
                   pmode = " " + pmode;
               }
               // Names longer than 18 characters are cut so they end before the pay-mode column at
               // x = 170.
               if (dt.Rows[i][3].ToString().Length > 18)
               {
                   cname = dt.Rows[i][3].ToString().Substring(0, 18);
               }
              
                Size textSize = System.Windows.Forms.TextRenderer.MeasureText(l_DO, printFontitem, sz);
                yPos = topMargin + (linecount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(l_DO, printFontitem, System.Drawing.Brushes.Black,
               0, yPos, new StringFormat());


                textSize = System.Windows.Forms.TextRenderer.MeasureText(cname, printFontitem, sz);
                yPos = topMargin + (linecount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(cname, printFontitem, System.Drawing.Brushes.Black,
                 50, yPos, new StringFormat());

                textSize = System.Windows.Forms.TextRenderer.MeasureText(pmode, printFontitem, sz);
                yPos = topMargin + (linecount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(pmode, printFontitem, System.Drawing.Brushes.Black,
                 170, yPos, new StringFormat());
                textSize = System.Windows.Forms.TextRenderer.MeasureText(_amt, printFontitem, sz);
                yPos = topMargin + (linecount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(_amt, printFontitem, System.Drawing.Brushes.Black,
                 235, yPos, new StringFormat());

              
            }

            // Every index advances both counters, including the blank gap and the total line, so a
            // finished run leaves itemrowcnt at Count + 2.
            linecount++;
            itemrowcnt++;
           
                // 48 lines per page, counting the header lines on the first page. The header ends
                // at linecount 8, so the first page holds indices 0 to 39 before this break.
                if (linecount == 48)
                {
                    linecount = 0;
                    ev.HasMorePages = true;
                    break;
                }
        }

        // If the break falls on the last index, this overrides HasMorePages back to false so no
        // empty page follows. With 38 rows, indices 0 to 39 (rows, gap, total) fill the page
        // exactly, itemrowcnt reaches 40 = Count + 2, and printing ends.
        if (itemrowcnt == (dt.Rows.Count) + 2)
        {
            ev.HasMorePages = false;
        }


    }
    #endregion




    /// <summary>
    /// Hides the ledger panel, reloads the sales listing into dt and the grid, then sets printsts
    /// to 3.
    /// </summary>
    private void btnsales_Click(object sender, EventArgs e)
    {
        panelcreditors.Visible = false;
        salesreportall();
        printsts = 3;

    }
    /// <summary>
    /// Rebuilds dt_reports as six string columns, queries sales for the picked date range, copies
    /// each row with a 1-based serial and a formatted amount, and sums the amounts into total for
    /// the txtamnt display.
    /// </summary>
    private void salesreportall()
    {
        txtheader.Text = "SALES REPORT ALL";

        // Clearing both columns and rows lets repeated loads start from an empty schema instead of
        // adding a second set of columns.
        dt_reports.Columns.Clear();
        dt_reports.Rows.Clear();

        dt_reports.Columns.Add("SlNo", typeof(string));
        dt_reports.Columns.Add("BillNo", typeof(string));
        dt_reports.Columns.Add("Date", typeof(string));
        dt_reports.Columns.Add("Customer", typeof(string));
        dt_reports.Columns.Add("Paymode", typeof(string));
        dt_reports.Columns.Add("Amount", typeof(string));
        Gridreport.DataSource = (dt_reports);
        Gridreport.Refresh();
        // Dates are sent as MM/dd/yyyy with 00:00:00 and 23:59:59, so the between range covers
        // both picked days from start to end.
        fromdate = fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00";
        todate = todatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59";
        decimal tot = 0;
        total = 0;


        // Both queries share the same filters and ordering. When Home.tmplocation is not 1, the
        // second one also restricts s.location to Home.location.
        if (Home.tmplocation == 1)
        {
            qry = "select s.Transactionid ,s.vchno as BillNo, s.invdate as BillDate,a.name as Customer  ,pay.Name as Paymode, s.netamount as Amount,cs.Code,em.Name as Employee" +
" from Tbl_salesdetails as s left join tblAccounts as a on s.cust_id =a.id " +
"   left join tbl_paymod_master as pay on s.paymode =pay.Id left join Tbl_transactions as trn on s.Transactionid=trn.Trans_id left join custdetails as cs on s.cust_id=cs.custid " +
" left join Tbl_employee as em on s.Salesman =em.Id where " +
" s.cancel_flg ='' and cs.id='1'  and ac_id='34' and (s.invdate between '" + fromdate + "' and '" + todate + "') order by Transactionid";
        }
        else
        {
            qry = "select s.Transactionid ,s.vchno as BillNo, s.invdate as BillDate,a.name as Customer  ,pay.Name as Paymode, s.netamount as Amount,cs.Code,em.Name as Employee" +
" from Tbl_salesdetails as s left join tblAccounts as a on s.cust_id =a.id " +
"   left join tbl_paymod_master as pay on s.paymode =pay.Id left join Tbl_transactions as trn on s.Transactionid=trn.Trans_id left join custdetails as cs on s.cust_id=cs.custid " +
" left join Tbl_employee as em on s.Salesman =em.Id where " +
" s.cancel_flg ='' and cs.id='1'  and ac_id='34' and (s.invdate between '" + fromdate + "' and '" + todate + "') and s.location='"+Home.location+"' order by Transactionid";
        
        
        }
     
        // dt is shared with pd_PrintPagessalesall, so the printout shows exactly the rows loaded
        // here.
        dt = dl.dts(qry);

        for (int i = 0; i < dt.Rows.Count; i++)
        {
            dt_reports.Rows.Add();
            dt_reports.Rows[i][0] = (i + 1);
            dt_reports.Rows[i][1] = dt.Rows[i][1].ToString();
            dt_reports.Rows[i][2] = dt.Rows[i][2].ToString();
            dt_reports.Rows[i][3] = dt.Rows[i][3].ToString();
            dt_reports.Rows[i][4] = dt.Rows[i][4].ToString();
            // The grid gets the cls.decimals text, while the running total adds the raw column 5
            // value. A null amount makes these conversions throw.
            dt_reports.Rows[i][5] = cls.decimals(Convert.ToDecimal(dt.Rows[i][5].ToString()));

            total = total + Convert.ToDecimal(dt.Rows[i][5]);
        }

        Gridreport.DataSource = (dt_reports);
        Gridreport.DefaultCellStyle.Font = new Font("Arial", 9);

        Gridreport.ColumnHeadersVisible = true;

        Gridreport.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
        Gridreport.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
        Gridreport.Columns[4].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
        Gridreport.Columns[3].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
        Gridreport.Columns[2].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;



        // Only the Amount column is right-aligned. The other five are aligned left.
        Gridreport.Columns[5].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

        Gridreport.Columns[0].Width = 40;
        Gridreport.Columns[1].Width = 70;
        Gridreport.Columns[2].Width = 70;
        Gridreport.Columns[3].Width = 160;
        Gridreport.Columns[4].Width = 70;

        Gridreport.Columns[5].Width = 80;





        // Without sorting, the grid keeps the query's Transactionid order, which is also the order
        // the print handler walks in dt.
        foreach (DataGridViewColumn column in Gridreport.Columns)
        {
            column.SortMode = DataGridViewColumnSortMode.NotSortable;
        }

        // txtamnt and label12 also feed the total line of both print handlers.
        txtamnt.Text = cls.decimals(total);
        label12.Visible = true;
        txtamnt.Visible = true;


    }


    /// <summary>
    /// Suggests customer accounts, including those with listcustvend 'True', whose names start with
    /// the typed text, skipping Inactive ones and ordering by name. A typed single quote is doubled
    /// so it stays inside the SQL literal.
    /// </summary>
    private void txtpartyname_TextChanged(object sender, EventArgs e)
    {
        dtparty = dl.dts("select id,name from tblaccounts where (cust_vend='Customer' or listcustvend ='True') " +
            "and name like '" + txtpartyname.Text.Replace("'", "''") + "%' and status !='Inactive' order by name");
        listpartyname.DataSource = (dtparty);
        listpartyname.DisplayMember = "Name";
        listpartyname.ValueMember = "Id";
        // With no matches the list's visibility is left as it was. With matches it is shown with
        // nothing selected, so Enter without a choice takes the custid = 0 path in
        // listpartyname_KeyDown.
        if (dtparty.Rows.Count > 0)
        {
            listpartyname.Visible = true;
            listpartyname.SelectedIndex = -1;

        }
    }

    /// <summary>
    /// Resolves the typed name to an account id by exact match. This lookup also accepts vendors
    /// and requires status 'Active', whereas the suggestion query only excludes 'Inactive'.
    /// </summary>
    private void txtpartyname_Validated(object sender, EventArgs e)
    {
        qry = "select id from tblaccounts where (cust_vend='Customer' or listcustvend ='True' or cust_vend='Vendor') and name = '" + txtpartyname.Text.Replace("'", "''") + "' and status ='Active'";
        custid = dl.intscalar(qry);
    }

    /// <summary>
    /// Enter moves on to the search button and hides the suggestions. Down arrow moves focus into
    /// the list so the arrow keys can pick a match.
    /// </summary>
    private void txtpartyname_KeyDown(object sender, KeyEventArgs e)
    {
        if (e.KeyCode == Keys.Return)
        {
            btnsearch.Focus();
            listpartyname.Visible = false;
        }
        if (e.KeyCode == Keys.Down)
        {
            listpartyname.Focus();
        }
    }
    /// <summary>
    /// Builds a ledger for custid over the picked dates, keeping entries whose cancel_sts is blank
    /// or 'PDC'. dr_cr is selected twice, so Debit and Credit both start out holding the D/C flag
    /// and the loop overwrites them with amounts. Balance is cast to text so it can later hold
    /// "Dr"/"Cr" strings. Trans_id (7) and Cheque No (8) are hidden.
    /// </summary>
    private void btnsearch_Click_1(object sender, EventArgs e)
    {
        dtcreditors = dl.dts("select id as [Sl No.],Date,vch_type as [Voucher],vch_no [Vch.No],dr_cr as [Debit],dr_cr as [Credit],cast(amount_rs as varchar) as Balance,Trans_id,cancel_sts as [Cheque No]  from tbl_transactions where ac_id='" + custid + "'" +
      " and (date between '" + fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00' and '" + todatepicker.Value.ToString("MM/dd/yyyy") +
                " 23:59:59' ) and (cancel_sts='' or cancel_sts='PDC') ORDER BY DATE,TRANS_ID");
        Gridedit.DataSource = (dtcreditors);

        Gridedit.EnableHeadersVisualStyles = false;
        Gridedit.ColumnHeadersDefaultCellStyle.BackColor = Color.SteelBlue;
        Gridedit.ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.White;
        Gridedit.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
        Gridedit.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
        Gridedit.Columns[2].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;

        Gridedit.Columns[3].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;

        Gridedit.Columns[5].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
        Gridedit.Columns[6].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

        Gridedit.Columns[0].Width = 40;
        Gridedit.Columns[2].Width = 70;
        Gridedit.Columns[4].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
        Gridedit.Columns[7].Visible = false;
        Gridedit.Columns[8].Visible = false;
        Gridedit.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
        Gridedit.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
        Gridedit.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None;

        foreach (DataGridViewColumn column in Gridedit.Columns)
        {
            column.SortMode = DataGridViewColumnSortMode.NotSortable;

        }




        decimal tdebit = 0;
        decimal tcredit = 0;
        decimal tbal = 0;


        // Rows with an empty voucher number are left untouched: they get no serial and do not
        // affect the balance or the totals.
        for (int i = 0; i < dtcreditors.Rows.Count; i++)
        {
            if (Convert.ToString(dtcreditors.Rows[i][3]) != "")
            {
                dtcreditors.Rows[i][0] = (i + 1);

                // Keeps only the date part of the entry date, dropping the time of day.
                dtcreditors.Rows[i][1] = Convert.ToDateTime(dtcreditors.Rows[i][1]).Date;
                if (Convert.ToString(dtcreditors.Rows[i][4]) == "D")
                {
                    dtcreditors.Rows[i][4] = cls.decimals(Convert.ToDecimal(dtcreditors.Rows[i][6]));
                    dtcreditors.Rows[i][5] = cls.decimals(0);

                    tbal = tbal + Convert.ToDecimal(dtcreditors.Rows[i][6]);
                }
                else
                {

                    dtcreditors.Rows[i][5] = cls.decimals(Convert.ToDecimal(dtcreditors.Rows[i][6]));
                    dtcreditors.Rows[i][4] = cls.decimals(0);

                    tbal = tbal - Convert.ToDecimal(dtcreditors.Rows[i][6]);
                }

                // A zero or positive balance shows as Dr and a negative one as Cr with the sign
                // removed. A debit of 100 followed by a credit of 150 gives "Dr 100" and then "Cr
                // 50".
                if (tbal >= 0)
                {
                    dtcreditors.Rows[i][6] = "Dr " + cls.decimals(tbal);

                }
                else
                {
                    dtcreditors.Rows[i][6] = "Cr " + cls.decimals(tbal * -1);

                }

                // The totals parse back the formatted strings just written to columns 4 and 5.
                tdebit = tdebit + Convert.ToDecimal(dtcreditors.Rows[i][4]);
                tcredit = tcredit + Convert.ToDecimal(dtcreditors.Rows[i][5]);


            }


        }
        // For a non-empty ledger, appends a row with dashes under the Debit/Credit columns and a
        // Total row carrying the summed debits, summed credits and closing Dr/Cr balance.
        if (dtcreditors.Rows.Count > 0)
        {
            dtcreditors.Rows.Add();
            dtcreditors.Rows[(dtcreditors.Rows.Count) - 1][4] = "------------";
            dtcreditors.Rows[(dtcreditors.Rows.Count) - 1][5] = "------------";

            dtcreditors.Rows.Add();
            dtcreditors.Rows[(dtcreditors.Rows.Count) - 1][2] = "Total";

            dtcreditors.Rows[(dtcreditors.Rows.Count) - 1][4] = cls.decimals(tdebit);
            dtcreditors.Rows[(dtcreditors.Rows.Count) - 1][5] = cls.decimals(tcredit);

            if (tbal >= 0)
            {
                dtcreditors.Rows[(dtcreditors.Rows.Count) - 1][6] = "Dr " + cls.decimals(tbal);

            }
            else
            {
                dtcreditors.Rows[(dtcreditors.Rows.Count) - 1][6] = "Cr " + cls.decimals(tbal * -1);

            }
        }

        // For each Payment row, looks up the cheque number in Tbl_pdc by the row's Trans_id
        // (column 7) and stores it in column 8. The index from Select is the position in Rows, so
        // Rows[j] is the matching row.
        bool hasPayment = dtcreditors.AsEnumerable().Any(row => "Payment" == row.Field<String>("Voucher"));
        if (hasPayment)
        {
            var result = (from row in dtcreditors.AsEnumerable().Select((row, index) => new { row, index })
                          where row.row.Field<String>("Voucher") == "Payment"
                          select row.index).ToArray();
            foreach (var item in result)
            {
                var j = item;
                qry = "select Checkno from Tbl_pdc where Direction='Payment' and Transid='" + dtcreditors.Rows[j][7] + "'";
                dtcreditors.Rows[j][8] = dl.excScalar(qry);
            }
        }

        // Does the same for Receipt rows, matching Tbl_pdc entries whose Direction is 'Receipt'.
        bool hasReceipt = dtcreditors.AsEnumerable().Any(row => "Receipt" == row.Field<String>("Voucher"));
        if (hasReceipt)
        {
            var result = (from row in dtcreditors.AsEnumerable().Select((row, index) => new { row, index })
                          where row.row.Field<String>("Voucher") == "Receipt"
                          select row.index).ToArray();
            foreach (var item in result)
            {
                var j = item;
                qry = "select Checkno from Tbl_pdc where Direction='Receipt' and Transid='" + dtcreditors.Rows[j][7] + "'";
                dtcreditors.Rows[j][8] = dl.excScalar(qry);
            }
        }


        // Pads the table with blank rows up to 18. With 5 rows, 13 blanks are added.
        if (dtcreditors.Rows.Count < 18)
        {
            for (int i = dtcreditors.Rows.Count; i < 18; i++)
            {
                dtcreditors.Rows.Add();
            }
        }

    }
    /// <summary>
    /// Enter takes the highlighted account's id and name. When nothing is selected, custid is set
    /// to 0. Either way, focus moves to the search button and the list closes.
    /// </summary>
    private void listpartyname_KeyDown(object sender, KeyEventArgs e)
    {
        if (e.KeyCode == Keys.Return)
        {
            if (Convert.ToString(listpartyname.SelectedValue) != "")
            {
                custid = Convert.ToInt32(listpartyname.SelectedValue);
                txtpartyname.Text = listpartyname.Text;
            }
            else
            {
                custid = 0;
            }
            btnsearch.Focus();
            listpartyname.Visible = false;
        }
    }

    /// <summary>
    /// A double-click chooses an account the same way as Enter in the list.
    /// </summary>
    private void listpartyname_MouseDoubleClick(object sender, MouseEventArgs e)
    {
        if (Convert.ToString(listpartyname.SelectedValue) != "")
        {
            custid = Convert.ToInt32(listpartyname.SelectedValue);
            txtpartyname.Text = listpartyname.Text;
        }
        else
        {
            custid = 0;
        }
        btnsearch.Focus();
        listpartyname.Visible = false;
    }

    private void btncreditors_Click(object sender, EventArgs e)
    {
        panelcreditors.Visible = true;
    }
    /// <summary>
    /// selectedrow is -1 when no day-end row is chosen. Otherwise column 0 of that dayend1 row
    /// becomes dayid before the preview is built.
    /// </summary>
    private void btnpreview_Click(object sender, EventArgs e)
    {
        if (selectedrow > -1)
        {
            dayid = Convert.ToInt32(dayend1.Rows[selectedrow][0].ToString());
            printdayendpreview();
        }
    }
}
}
