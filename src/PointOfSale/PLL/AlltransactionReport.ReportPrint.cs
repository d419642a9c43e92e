/*
 * Prints the transaction report that is open on this form to the printer named in
 * printerconfig.txt. unitprint builds a PrintDocument, loads the shared fonts, resets the paging
 * fields itemrowcnt and newwcnt, and attaches one PrintPage handler chosen from panelcreditors and
 * printsts. PrintDocument then calls that handler once per page. Each handler counts lines in
 * count and resumes rows from itemrowcnt. It breaks after 48 lines and asks for another page, so
 * the fields reset in unitprint carry state from one page to the next. The creditor statement
 * reads dtcreditors, the bill-wise report reads dt, and the subcategory report reads dt_reports.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.IO;
using PointofSale.DAL;
using System.Drawing.Printing;


namespace PointofSale.PLL
{
    public partial class AlltransactionReport : Form
    {
        #region print testing
        /// <summary>
        /// Starts one print job, and only when dt or dt_reports holds at least one row. The whole
        /// job runs inside pd.Print(). Any exception from the setup or from a page handler ends in
        /// a message box instead of reaching the caller.
        /// </summary>
        private void unitprint()
        {
            if (dt.Rows.Count > 0 || dt_reports.Rows.Count > 0)
            {
                string resd = "";

                // Path.Combine gives a file literally named ".txt" in the application folder. It
                // is overwritten with an empty line, then opened as streamToPrint, which the
                // finally block closes.
                string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".txt");
                // Only the first line of printerconfig.txt is read, and it is taken as the printer
                // name. A missing file throws before the try block, so that case is not caught
                // here.
                StreamReader sr = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
                string pname = sr.ReadLine();
                pname = pname.Replace("\n", "");
                sr.Close();
                StreamWriter sw = new StreamWriter(path);
                sw.WriteLine(resd);
                sw.Close();
                // A new PrintDocument on each call keeps handlers attached by an earlier call from
                // running again in this job.
                pd = new PrintDocument();

                cnts = 0;
                try
                {
                    streamToPrint = new StreamReader(path);



                    try
                    {
                        // These fonts are form fields that the page handlers read. They must be
                        // assigned before pd.Print() raises the first PrintPage event.
                        printFontotheritem = new Font("Times New Roman", 9, FontStyle.Bold);
                        printFonthead = new Font("Times New Roman", 9, FontStyle.Bold);
                        printFont = new Font("Lucida Console", 7, FontStyle.Regular);
                        printFontother = new Font("Times New Roman", 7, FontStyle.Regular);
                        printFontitem = new Font("Times New Roman", 7, FontStyle.Bold);

                        printFontotheritem1 = new Font("Times New Roman", 9, FontStyle.Bold);
                        printFonthead1 = new Font("Times New Roman", 12, FontStyle.Bold);
                        printFont1 = new Font("Lucida Console", 13, FontStyle.Regular);
                        printFontother1 = new Font("Times New Roman", 11, FontStyle.Regular);
                        printFontitem1 = new Font("Times New Roman", 10, FontStyle.Bold);


                        // Zero margins let the handlers place text with absolute x values such as
                        // 0, 50, 120 and 230 measured from the page edge.
                        pd.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
                        // itemrowcnt is the next data row to print and newwcnt records whether a
                        // header has already been drawn. Both must start at 0 for every job, or a
                        // second print would resume mid-table and skip the header.
                        itemrowcnt = 0;
                        newwcnt = 0;
                        pd.PrinterSettings.PrinterName = pname;


                        // A visible creditors panel takes precedence over printsts. After that,
                        // exactly one handler is chosen for printsts 1 to 8, and any other
                        // printsts value attaches no handler at all.
                        if (panelcreditors.Visible)
                        {
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintPagecreditors);
                        }
                        else if (printsts == 1)
                        {
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintPages1);
                        }
                        else if (printsts == 2)
                        {
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintCategory);
                        }
                        else if (printsts == 3)
                        {
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintPagessalesall);
                        }
                        else if (printsts == 4)
                        {
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintPageBillwise);
                        }
                        else if (printsts == 5)
                        {
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintPageEmpwise);
                        }
                        else if (printsts == 6)
                        {
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintPageUserwise);
                        }
                        else if (printsts == 7)
                        {
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintPageSubcat);
                        }

                        else if (printsts == 8)
                        {
                            pd.PrintPage += new PrintPageEventHandler(pd_PrintPagesAlltransaction);
                        }
                        // Print runs synchronously and raises PrintPage again for as long as the
                        // handler leaves ev.HasMorePages true.
                        pd.Print();

                    }
                    finally
                    {
                        streamToPrint.Close();
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
            }

        }
        /// <summary>
        /// Draws one page of the customer statement from dtcreditors. Unlike the other handlers it
        /// redraws the full header on every page, because it does not test newwcnt and it resets
        /// count and topMargin each time. Data rows resume at itemrowcnt, and the row whose column
        /// 4 is empty ends the table with a Balance line.
        /// </summary>
        private void pd_PrintPagecreditors(object sender, PrintPageEventArgs ev)
        {

            int count = 0;
            float leftlAn = 0;
            string line = null;

            string comp = "";

            float a = ev.Graphics.DpiX;

            linesPerPage = 6.768f;

            //adding header

            Size size1 = new Size(Int32.MaxValue, Int32.MinValue);
            count = 0;
            topMargin = 0;
            Size strsize;
            DataTable dtcmp = new DataTable();
            // Column 0 of the first row, print_name, is the only company value used on the page.
            // An empty TblCompany would make Rows[0] throw.
            qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
            dtcmp = dl.dts(qry);
            comp = dtcmp.Rows[0][0].ToString();

            int stval = 0;
            if (comp != "")
            {
                // This approximates centring by moving left half a unit per character and scaling
                // by 10. For example, a 20-character name gives 16 - 10 = 6 and x = 60. A
                // 40-character name gives -4, which is clamped to 0, so the name starts at the
                // left edge.
                stval = 16 - comp.Length / 2;
                if (stval < 0)
                {
                    stval = 0;
                }
                strsize = TextRenderer.MeasureText(comp, printFonthead, size1);
                // calc the y pos of the item
                topMargin = 0;
                // Header y positions are the line count multiplied by the line height of the
                // 7-point printFont, offset by topMargin.
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                // print it at the calc pos
                ev.Graphics.DrawString(comp, printFonthead, Brushes.Black, stval * 10, leftlAn, new StringFormat());
                // next item position increases by 1 line
                count++;
            }
            // This second increment leaves a blank line after the company name. When the name is
            // empty it still moves the title down by one line.
            count++;

            strsize = TextRenderer.MeasureText("Statement Of Accounts", printFonthead, size1);
            leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Statement Of Accounts", printFonthead, Brushes.Black, 80, leftlAn, new StringFormat());
            count++;
            leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
            // The date range comes straight from the two pickers, formatted day first.
            ev.Graphics.DrawString(fromdatepicker.Value.ToString("dd/MM/yyyy") + "  To " + todatepicker.Value.ToString("dd/MM/yyyy"), printFonthead, Brushes.Black, 70, leftlAn, new StringFormat());

            count++;
            count++;
            strsize = TextRenderer.MeasureText("Customer : " + txtpartyname.Text, printFonthead, size1);
            leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Customer : " + txtpartyname.Text, printFonthead, Brushes.Black, 0, leftlAn, new StringFormat());
            count++;
            count++;
            strsize = TextRenderer.MeasureText("----------------------------------------------------", printFonthead1, size1);
            leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
            // Dividers and the first heading start at the leftMargin field, while the other
            // columns use fixed x values. Data cells under each heading are drawn at 0, 50, 120,
            // 170 and 230.
            ev.Graphics.DrawString("----------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, leftlAn, new StringFormat());
            count++;
            strsize = TextRenderer.MeasureText("Type", printFonthead1, size1);
            leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Type", printFonthead1, Brushes.Black, leftMargin, leftlAn, new StringFormat());
            strsize = TextRenderer.MeasureText("Date", printFonthead1, size1);
            leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Date", printFonthead1, Brushes.Black, 50, leftlAn, new StringFormat());
            strsize = TextRenderer.MeasureText("Bill", printFonthead, size1);
            leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Bill", printFonthead1, Brushes.Black, 120, leftlAn, new StringFormat());
            strsize = TextRenderer.MeasureText("Debit", printFonthead, size1);
            leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Debit", printFonthead1, Brushes.Black, 170, leftlAn, new StringFormat());
            strsize = TextRenderer.MeasureText("Credit", printFonthead1, size1);
            leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Credit", printFonthead1, Brushes.Black, 230, leftlAn, new StringFormat());
            count++;
            strsize = TextRenderer.MeasureText("----------------------------------------------------", printFonthead1, size1);
            leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("----------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, leftlAn, new StringFormat());
            count++;

            // Setting newwcnt has no effect on this handler, which always draws its header, but
            // the flag is shared with the other handlers.
            newwcnt = 1;

            // Data rows are spaced by the taller printFonthead height. They therefore use a
            // topMargin 30 units above the header's origin. Header lines are 0 to 9 on a page, so
            // the first row, at count 10, lands about where the header offsets would put it.
            topMargin = topMargin - 30;
            string returndetails;
            string reasons;
            string reasonn;


            // The bound of Count + 2 relies on the break statements to stop the loop. Normally the
            // break comes from the first row whose column 4 is empty.
            for (int i = itemrowcnt; i < dtcreditors.Rows.Count + 2; i++)
            {
                // An empty column 4 marks the end of the table. The Balance line is drawn one line
                // lower than the previous row, and the loop then stops.
                if (Convert.ToString(dtcreditors.Rows[i][4]) == "")
                {
                    count++;
                    strsize = TextRenderer.MeasureText("Balance", printFonthead1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("Balance", printFonthead1, Brushes.Black, 120, leftlAn, new StringFormat());
                    // The balance is taken from column 6 of the row before, with its suffix turned
                    // into a sign. For example, "1500.00Cr" prints as "-1500.00" and "1500.00Dr"
                    // prints as "1500.00". This needs i > 0, so the terminating row cannot be the
                    // first one.
                    if (dtcreditors.Rows[i - 1][6].ToString().Contains("Cr"))
                    {
                        comp = "-" + dtcreditors.Rows[i - 1][6].ToString().Replace("Cr", "");
                    }
                    else
                    { comp = dtcreditors.Rows[i - 1][6].ToString().Replace("Dr", ""); }



                    strsize = TextRenderer.MeasureText(comp, printFonthead1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(comp, printFonthead1, Brushes.Black, 190, leftlAn, new StringFormat());
                    // Leaving here does not touch HasMorePages, which is false by default on each
                    // page, so printing ends after this page.
                    break;

                }

                // Type and date are drawn only when the row has a date in column 1. Rows without
                // one still print columns 3 to 5.
                if (Convert.ToString(dtcreditors.Rows[i][1]) != "")
                {
                    strsize = TextRenderer.MeasureText(dtcreditors.Rows[i][2].ToString(), printFontitem1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(dtcreditors.Rows[i][2].ToString(), printFontitem1, Brushes.Black, 0, leftlAn, new StringFormat());
                    strsize = TextRenderer.MeasureText(Convert.ToDateTime(dtcreditors.Rows[i][1]).ToString("dd/MM/yyyy"), printFontitem1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(Convert.ToDateTime(dtcreditors.Rows[i][1]).ToString("dd/MM/yyyy"), printFontitem1, Brushes.Black, 50, leftlAn, new StringFormat());

                }
                // Bill (column 3), debit (column 4) and credit (column 5) are printed as stored,
                // with no number formatting.
                strsize = TextRenderer.MeasureText(dtcreditors.Rows[i][3].ToString(), printFontitem1, size1);
                leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(dtcreditors.Rows[i][3].ToString(), printFontitem1, Brushes.Black, 120, leftlAn, new StringFormat());
                strsize = TextRenderer.MeasureText(dtcreditors.Rows[i][4].ToString(), printFontitem1, size1);
                leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(dtcreditors.Rows[i][4].ToString(), printFontitem1, Brushes.Black, 170, leftlAn, new StringFormat());
                strsize = TextRenderer.MeasureText(dtcreditors.Rows[i][5].ToString(), printFontitem1, size1);
                leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(dtcreditors.Rows[i][5].ToString(), printFontitem1, Brushes.Black, 230, leftlAn, new StringFormat());
                count++;
                itemrowcnt++;
                // The 48-line limit counts header lines too. With a company name the header ends
                // at count 10, which leaves 38 data rows per page; with an empty name it leaves
                // 39.
                if (count == 48)
                {
                    count = 0;
                    ev.HasMorePages = true;
                    break;
                }
            }//for closeing
            // HasMorePages is forced false once itemrowcnt reaches dt.Rows.Count + 2. Note that
            // this compares with dt, not dtcreditors.
            if (itemrowcnt == dt.Rows.Count + 2)
            {
                ev.HasMorePages = false;
            }
        }

        /// <summary>
        /// Prints the bill-wise report from dt, with column 0 as the bill number and column 1 as
        /// the amount. The header appears only on the first page, and the table ends with a divider
        /// and the total from label12 and txtamnt.
        /// </summary>
        private void pd_PrintPageBillwise(object sender, PrintPageEventArgs ev)
        {

            int count = 0;
            float leftlAn = 0;
            string line = null;

            string comp = "";

            float a = ev.Graphics.DpiX;

            linesPerPage = 6.768f;

            //adding header

            Size size1 = new Size(Int32.MaxValue, Int32.MinValue);
            count = 0;


            Size strsize;
            // newwcnt is 0 only on the first page of a job, because unitprint resets it and this
            // block sets it to 1. Later pages therefore start with data rows at count 0.
            if (newwcnt == 0)
            {
                DataTable dtcmp = new DataTable();
                qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
                dtcmp = dl.dts(qry);
                comp = dtcmp.Rows[0][0].ToString();

                // The centring uses a base of 12 instead of 16 because this header uses the larger
                // printFonthead1. For example, a 10-character name gives 12 - 5 = 7 and x = 70.
                int stval = 12 - comp.Length / 2;
                if (stval < 0)
                {
                    stval = 0;
                }

                strsize = TextRenderer.MeasureText(comp, printFonthead1, size1);
                // calc the y pos of the item
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                // print it at the calc pos
                ev.Graphics.DrawString(comp, printFonthead1, Brushes.Black, stval * 10, leftlAn, new StringFormat());
                // next item position increases by 1 line
                count++;
                count++;

                strsize = TextRenderer.MeasureText(txtheader.Text, printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(txtheader.Text, printFonthead1, Brushes.Black, 80, leftlAn, new StringFormat());
                count++;
                count++;
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(fromdatepicker.Value.ToString("dd/MM/yyyy") + "  To " + todatepicker.Value.ToString("dd/MM/yyyy"), printFonthead1, Brushes.Black, 50, leftlAn, new StringFormat());

                count++;
                count++;
                strsize = TextRenderer.MeasureText("----------------------------------------------------", printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, leftlAn, new StringFormat());
                count++;
                strsize = TextRenderer.MeasureText("Bill No", printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("BilL No", printFonthead1, Brushes.Black, leftMargin, leftlAn, new StringFormat());
                strsize = TextRenderer.MeasureText("Amount", printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Amount", printFonthead1, Brushes.Black, 150, leftlAn, new StringFormat());
                count++;
                strsize = TextRenderer.MeasureText("----------------------------------------------------", printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, leftlAn, new StringFormat());
                count++;
                newwcnt = 1;
            }
            // The loop runs two iterations past the data. Iteration Count draws nothing and only
            // advances count, which makes a blank line. Iteration Count + 1 draws the divider and
            // the total.
            for (int i = itemrowcnt; i < dt.Rows.Count + 2; i++)
            {
                // The divider and the total share this iteration, so both count as one table row.
                // The total sits one line below the divider because count is increased between
                // them.
                if (i == dt.Rows.Count + 1)
                {
                    strsize = TextRenderer.MeasureText("----------------------------------------------------", printFonthead1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("----------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, leftlAn, new StringFormat());
                    count++;

                    strsize = TextRenderer.MeasureText(txtamnt.Text, printFonthead1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(label12.Text + "   " + txtamnt.Text, printFonthead1, Brushes.Black, 100, leftlAn, new StringFormat());
                }
                else if (i < dt.Rows.Count)
                {
                    string putbillno = dt.Rows[i][0].ToString();
                    string cat = "";
                    string itmdesc = "";
                    // Column 1 must parse as a decimal, or Convert.ToDecimal throws out of
                    // pd.Print() into the catch in unitprint. cls.decimals then turns the value
                    // into the displayed text.
                    string qty = cls.decimals(Convert.ToDecimal(dt.Rows[i][1].ToString()));
                    if (itmdesc.Length == 1)
                    {
                        itmdesc = "  " + itmdesc;
                    }
                    if (itmdesc.Length == 2)
                    {

                        itmdesc = " " + itmdesc;
                    }
                    // Bill numbers are cut to their first 18 characters so they do not run into
                    // the Amount column at x = 150.
                    if (dt.Rows[i][0].ToString().Length > 18)
                    {
                        putbillno = dt.Rows[i][0].ToString().Substring(0, 18);
                    }

                    strsize = TextRenderer.MeasureText(putbillno, printFontitem1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(putbillno, printFontitem1, Brushes.Black, 0, leftlAn, new StringFormat());
                    strsize = TextRenderer.MeasureText(qty, printFontitem1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(qty, printFontitem1, Brushes.Black, 150, leftlAn, new StringFormat());
                }
                // count and itemrowcnt also advance for the blank and total iterations, so a page
                // break can fall between the last bill and the total.
                count++;
                itemrowcnt++;
                if (count == 48)
                {
                    count = 0;
                    ev.HasMorePages = true;
                    break;
                }
            }//for closeing
            // After the total iteration, itemrowcnt equals dt.Rows.Count + 2, so the document
            // ends. A break at exactly that point still ends here, because this check runs after
            // the loop.
            if (itemrowcnt == dt.Rows.Count + 2)
            {
                ev.HasMorePages = false;
            }
        }

        /// <summary>
        /// Prints the category and subcategory report from dt_reports. Column 0 is the category,
        /// column 1 the subcategory, column 2 the quantity and column 3 the amount. The header is
        /// drawn on the first page only, and the last row of the table is replaced by the grand
        /// total.
        /// </summary>
        private void pd_PrintPageSubcat(object sender, PrintPageEventArgs ev)
        {

            int count = 0;
            float leftlAn = 0;
            string line = null;

            string comp = "";

            float a = ev.Graphics.DpiX;

            linesPerPage = 6.768f;

            //adding header

            Size size1 = new Size(Int32.MaxValue, Int32.MinValue);
            count = 0;


            Size strsize;
            // The first-page header logic is the same as in the bill-wise handler. The differences
            // are that the report title from txtheader starts at x = 5 and that there are four
            // column headings.
            if (newwcnt == 0)
            {
                DataTable dtcmp = new DataTable();
                qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
                dtcmp = dl.dts(qry);
                comp = dtcmp.Rows[0][0].ToString();

                int stval = 12 - comp.Length / 2;
                if (stval < 0)
                {
                    stval = 0;
                }

                strsize = TextRenderer.MeasureText(comp, printFonthead1, size1);
                // calc the y pos of the item
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                // print it at the calc pos
                ev.Graphics.DrawString(comp, printFonthead1, Brushes.Black, stval * 10, leftlAn, new StringFormat());
                // next item position increases by 1 line
                count++;
                count++;

                strsize = TextRenderer.MeasureText(txtheader.Text, printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(txtheader.Text, printFonthead1, Brushes.Black, 5, leftlAn, new StringFormat());
                count++;
                count++;
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(fromdatepicker.Value.ToString("dd/MM/yyyy") + "  To " + todatepicker.Value.ToString("dd/MM/yyyy"), printFonthead1, Brushes.Black, 50, leftlAn, new StringFormat());
                count++;
                count++;
                strsize = TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, leftlAn, new StringFormat());
                count++;
                strsize = TextRenderer.MeasureText("Category", printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Category", printFonthead1, Brushes.Black, leftMargin, leftlAn, new StringFormat());
                strsize = TextRenderer.MeasureText("SubCategory", printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("SubCategory", printFonthead1, Brushes.Black, 100, leftlAn, new StringFormat());
                strsize = TextRenderer.MeasureText("Qty", printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Qty", printFonthead1, Brushes.Black, 185, leftlAn, new StringFormat());
                strsize = TextRenderer.MeasureText("Amt", printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Amt", printFonthead1, Brushes.Black, 230, leftlAn, new StringFormat());
                count++;
                strsize = TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead1, size1);
                leftlAn = topMargin + (count * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, leftlAn, new StringFormat());
                count++;
                newwcnt = 1;
            }
            // Unlike the bill-wise loop, this one stops at Count, so no blank spacer or extra
            // total row is added.
            for (int i = itemrowcnt; i < dt_reports.Rows.Count; i++)
            {
                // The last row of dt_reports is never printed as data; label12 and txtamnt are
                // drawn in its place. For example, a table of 5 rows prints rows 0 to 3 followed
                // by the total line.
                if (i == dt_reports.Rows.Count - 1)
                {
                    strsize = TextRenderer.MeasureText(txtamnt.Text, printFonthead1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(label12.Text + "  " + txtamnt.Text, printFonthead1, Brushes.Black, 100, leftlAn, new StringFormat());
                }
                else if (i < dt_reports.Rows.Count)
                {
                    string putbillno = dt_reports.Rows[i][0].ToString();
                    string cat = dt_reports.Rows[i][1].ToString();
                    string itmdesc = dt_reports.Rows[i][2].ToString();
                    string qty = dt_reports.Rows[i][3].ToString();
                    // Short quantities are padded on the left: "5" becomes "  5" and "12" becomes
                    // " 12". A padded one-character value is already 3 long, so the second check
                    // does not pad it again.
                    if (itmdesc.Length == 1)
                    {
                        itmdesc = "  " + itmdesc;
                    }
                    if (itmdesc.Length == 2)
                    {

                        itmdesc = " " + itmdesc;
                    }

                    strsize = TextRenderer.MeasureText(putbillno, printFontitem1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(putbillno, printFontitem1, Brushes.Black, 0, leftlAn, new StringFormat());
                    // The subcategory and quantity use the 7-point printFontitem so that they fit
                    // between x = 100 and x = 230. The category and amount use the 10-point
                    // printFontitem1.
                    strsize = TextRenderer.MeasureText(cat, printFontitem, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(cat, printFontitem, Brushes.Black, 100, leftlAn, new StringFormat());
                    strsize = TextRenderer.MeasureText(itmdesc, printFontitem, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(itmdesc, printFontitem, Brushes.Black, 170, leftlAn, new StringFormat());
                    strsize = TextRenderer.MeasureText(qty, printFontitem1, size1);
                    leftlAn = topMargin + (count * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(qty, printFontitem1, Brushes.Black, 230, leftlAn, new StringFormat());
                }
                count++;
                itemrowcnt++;
                // Each page holds 48 lines, header included. The first-page header uses count 0 to
                // 8, so data starts at count 9.
                if (count == 48)
                {
                    count = 0;
                    ev.HasMorePages = true;
                    break;
                }
            }//for closeing
            // HasMorePages is cleared only when itemrowcnt equals dt.Rows.Count + 2, which
            // compares with dt, not with dt_reports, the table this loop reads.
            if (itemrowcnt == dt.Rows.Count + 2)
            {
                ev.HasMorePages = false;
            }
        }
        #endregion
    }
}
