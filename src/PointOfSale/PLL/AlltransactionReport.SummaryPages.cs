/*
 * Prints paginated report pages for the form's report grid through four PrintPage handlers: an
 * all-transaction summary, a per-user summary, a per-employee summary and an item listing with
 * quantity, unit and amount. Each handler draws a company-name header only while the newwcnt field
 * is 0, then sets it to 1, so later pages start straight with rows. Rows come from dt_reports
 * starting at the itemrowcnt field, which carries the next row index from one page call to the
 * next. A page holds at most 48 line slots; when they run out the handler sets HasMorePages so
 * PrintDocument calls it again. A print job therefore expects newwcnt to be 0 and itemrowcnt to
 * point at the first row to print before the first page is requested.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Data;
using System.Drawing.Printing;
using System.Drawing;

using PointofSale.DAL;


namespace PointofSale.PLL
{
    public partial class AlltransactionReport : Form
    {

        /// <summary>
        /// Draws one page of the all-transaction summary, with a type-and-amount layout. Column 1
        /// of each dt_reports row is the type text and column 2 is the amount. Rows whose text
        /// contains five dashes are printed as separator lines.
        /// </summary>
        private void pd_PrintPagesAlltransaction(Object sender, PrintPageEventArgs ev)
        {



            // c is the line slot on the current page and starts at 0 on every call. Each y
            // position is topMargin plus c times a font height, so every c++ moves drawing down
            // one line.
            int c = 0; float y = 0; int i; String empqty; string q = ""; string a;
            linesPerPage = 6.768f;
            Size sz = new Size(int.MaxValue, int.MinValue);
            c = 0;

            // The header block runs only while newwcnt is 0. Setting newwcnt to 1 at the end of
            // the block keeps the header off every later page of the same job.
            if (newwcnt == 0)
            {

                DataTable dcmpy;
                dcmpy = new DataTable();
                qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
                dcmpy = dl.dts(qry);
                // The company print name comes from the first row and first column of the query
                // result. DataRowCollection throws IndexOutOfRangeException if TblCompany has no
                // rows, so the page fails before anything is drawn.
                q = dcmpy.Rows[0][0].ToString();
                // This roughly centres the name by its length in steps of 10 units. A 10-character
                // name gives wn = 12 - 5 = 7, which is drawn at x = 70. An 11-character name also
                // gives 7 because of integer division. A name of 25 or more characters would give
                // a negative value, so it is clamped to 0 and drawn at the left edge.
                int wn = (12 - q.Length / 2);
                if (wn < 0)
                {
                    wn = 0;
                }
                sz = TextRenderer.MeasureText(q, printFonthead1, sz);
                // Header lines are spaced by printFont's height, while data rows below are spaced
                // by printFonthead's height. Each doubled c++ leaves one blank line between header
                // items.
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(q, printFonthead1, Brushes.Black, wn*10, y, new StringFormat());

                c++;
                c++;
                sz = TextRenderer.MeasureText("All Transaction Summary", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("All Transaction Summary", printFonthead1, Brushes.Black, 50, y, new StringFormat());
                c++;
                c++;
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                // In the "dd/MM/yyyy" format, "/" is the culture's date separator, so the printed
                // separator follows the current culture.
                ev.Graphics.DrawString(fromdatepicker.Value.ToString("dd/MM/yyyy") + "  To " + todatepicker.Value.ToString("dd/MM/yyyy"), printFonthead1, Brushes.Black, 50, y, new StringFormat());
                c++;
                c++;
                sz = TextRenderer.MeasureText("-------------------------------------------------------------------", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("-------------------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, y, new StringFormat());
                c++;
                // "Type" and "Amt" share the same slot c, so they form one heading line, with the
                // amount column starting at x = 220.
                sz = TextRenderer.MeasureText("Type", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Type", printFonthead1, Brushes.Black, leftMargin, y, new StringFormat());

                sz = TextRenderer.MeasureText("Amt", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Amt", printFonthead1, Brushes.Black, 220, y, new StringFormat());
                c++;
                sz = TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, y, new StringFormat());
                c++;
                // After the closing dashes c has been advanced to 9, so on the first page the
                // first data row goes in slot 9.
                newwcnt = 1;
            }

            // Starting at itemrowcnt rather than 0 resumes the listing at the first row that did
            // not fit on the previous page.
            for (int rc = itemrowcnt; rc < dt_reports.Rows.Count; rc++)
            {

                if (rc == dt_reports.Rows.Count + 1)
                {
                    sz = TextRenderer.MeasureText(txtamnt.Text, printFontitem1, sz);
                    y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                    ev.Graphics.DrawString(txtamnt.Text, printFontitem1, Brushes.Black, 50, y, new StringFormat());
                }
                else if (rc < dt_reports.Rows.Count)
                {

                    // Trim strips padding from the type text. This matters because the length test
                    // below decides whether the text wraps.
                    q = (dt_reports.Rows[rc][1].ToString().Trim());
                    if(q.Contains("-----"))
                    {
                        sz = TextRenderer.MeasureText(q, printFontitem1, sz);
                        y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                        ev.Graphics.DrawString(q, printFontitem1, Brushes.Black, 0, y, new StringFormat());

                    }
                    else
                    {
                        a = (dt_reports.Rows[rc][2].ToString());
                        // Type text longer than 32 characters is split across two lines. For a
                        // 40-character text, characters 0–31 go on slot c with the amount, and
                        // characters 32–39 go on slot c+1. That row then uses two line slots.
                        if (q.Length > 32)
                        {
                            sz = TextRenderer.MeasureText(q.ToString().Substring(0, 32), printFontitem1, sz);
                            y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                            ev.Graphics.DrawString(q.ToString().Substring(0, 32), printFontitem1, Brushes.Black, 0, y, new StringFormat());
                        }
                        else
                        {
                            sz = TextRenderer.MeasureText(q, printFontitem1, sz);
                            y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                            ev.Graphics.DrawString(q, printFontitem1, Brushes.Black, 0, y, new StringFormat());
                        }

                        sz = TextRenderer.MeasureText(a, printFontitem1, sz);
                        y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                        // The amount is always drawn on the row's first line at x = 220, before
                        // any wrap moves c down.
                        ev.Graphics.DrawString(a, printFontitem1, Brushes.Black, 220, y, new StringFormat());
                        if (q.Length > 32)
                        {

                            c = c + 1;
                            sz = TextRenderer.MeasureText(q.ToString().Substring(32, q.Length - 32), printFontitem1, sz);
                            y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                            ev.Graphics.DrawString(q.ToString().Substring(32, q.Length - 32), printFontitem1, Brushes.Black, 0, y, new StringFormat());

                        }
                    }

                }
                // itemrowcnt moves past the row before the page-full test, so a row drawn in the
                // last slot of a page is not drawn again on the next page.
                c = c + 1;
                itemrowcnt++;
                // After 48 slots the page is full. HasMorePages = true makes PrintDocument raise
                // PrintPage again, and the loop exits here with itemrowcnt already pointing at the
                // next row. If the loop ends without reaching 48 slots, this method does not set
                // HasMorePages to true.
                if (c >= 48)
                {

                    c = 0;
                    ev.HasMorePages = true;
                    break;
                }
            }
            if (itemrowcnt == dt.Rows.Count + 2)
            {
                ev.HasMorePages = false;

            }

        }



        /// <summary>
        /// Draws one page of the per-user summary. Column 1 of each dt_reports row is the user and
        /// column 2 is the amount. The report title is taken from txtheader, and the total from
        /// label12 and txtamnt.
        /// </summary>
        private void pd_PrintPageUserwise(Object sender, PrintPageEventArgs ev)
        {



            int c = 0; float y = 0; int i; String empqty; string q = ""; string a; string b;
            linesPerPage = 6.768f;
            Size sz = new Size(int.MaxValue, int.MinValue);
            c = 0;

            if (newwcnt == 0)
            {

                DataTable dcmpy;
                dcmpy = new DataTable();
                qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
                dcmpy = dl.dts(qry);
                q = dcmpy.Rows[0][0].ToString();
                int wn = (12 - q.Length / 2);
                if (wn < 0)
                {
                    wn = 0;
                }
                sz = TextRenderer.MeasureText(q, printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(q, printFonthead1, Brushes.Black, wn*10, y, new StringFormat());
                c++;
                c++;
                // The title is whatever txtheader holds, drawn at x = 80. The other reports draw
                // their title at x = 50.
                sz = TextRenderer.MeasureText(txtheader.Text, printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(txtheader.Text, printFonthead1, Brushes.Black, 80, y, new StringFormat());
                c++;
                c++;
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(fromdatepicker.Value.ToString("dd/MM/yyyy") + "  To " + todatepicker.Value.ToString("dd/MM/yyyy"), printFonthead1, Brushes.Black, 50, y, new StringFormat());
                c++;
                c++;
                sz = TextRenderer.MeasureText("----------------------------------------------------", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, y, new StringFormat());
                c++;
                // "User" and "Amount" share slot c, and the amount column starts at x = 180.
                sz = TextRenderer.MeasureText("User", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("User", printFonthead1, Brushes.Black, leftMargin, y, new StringFormat());

                sz = TextRenderer.MeasureText("Amount", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Amount", printFonthead1, Brushes.Black, 180, y, new StringFormat());
                c++;
                sz = TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, y, new StringFormat());
                // Unlike the transaction summary, c is not advanced after the closing dashes. The
                // first row on the first page therefore uses slot 8.
                newwcnt = 1;
            }

            for (int rc = itemrowcnt; rc < dt_reports.Rows.Count; rc++)
            {

                // At the row five from the end of dt_reports, a dashed line and the
                // label12/txtamnt total are drawn instead of that row's contents. For 20 rows,
                // this happens at index 15, and rows 16–19 then print as ordinary rows. Together
                // with the c++ below, this step takes two line slots.
                if (rc == dt_reports.Rows.Count - 5)
                {
                    sz = TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead1, sz);
                    y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                    ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, y, new StringFormat());
                    c++;

                    sz = TextRenderer.MeasureText(txtamnt.Text, printFonthead1, sz);
                    y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                    ev.Graphics.DrawString(label12.Text + "   " + txtamnt.Text, printFonthead1, Brushes.Black, 100, y, new StringFormat());
                }
                else if (rc < dt_reports.Rows.Count)
                {

                    // amts is a form field rather than a local, so after printing it holds the
                    // amount of the last ordinary row drawn.
                    q = (dt_reports.Rows[rc][1].ToString());
                    amts="";
                    b = "";
                    amts = (dt_reports.Rows[rc][2].ToString());

                    sz = TextRenderer.MeasureText(q, printFontitem1, sz);
                    y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                    // User text is drawn in full at x = 0 with no truncation or wrapping, so a
                    // long name can run into the amount column at x = 180.
                    ev.Graphics.DrawString(q, printFontitem1, Brushes.Black, 0, y, new StringFormat());
                    sz = TextRenderer.MeasureText(amts, printFontitem1, sz);
                    y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                    ev.Graphics.DrawString(amts, printFontitem1, Brushes.Black, 180, y, new StringFormat());
                }
                // Each step uses one slot and advances itemrowcnt, so a page break resumes at the
                // following row.
                c = c + 1;
                itemrowcnt++;
                // Same 48-slot page limit as the transaction summary. The header is not repeated,
                // so a continuation page starts its rows at slot 0.
                if (c >= 48)
                {

                    c = 0;
                    ev.HasMorePages = true;
                    break;
                }
            }
            if (itemrowcnt == dt.Rows.Count + 2)
            {
                ev.HasMorePages = false;

            }

        }



        /// <summary>
        /// Draws one page of the per-employee summary. It uses the same layout and paging as the
        /// per-user summary, with an "Employee" heading and a differently placed total line.
        /// </summary>
        private void pd_PrintPageEmpwise(Object sender, PrintPageEventArgs ev)
        {



            int c = 0; float y = 0; int i; String empqty; string q = ""; string a; string b;
            linesPerPage = 6.768f;
            Size sz = new Size(int.MaxValue, int.MinValue);
            c = 0;

            if (newwcnt == 0)
            {

                DataTable dcmpy;
                dcmpy = new DataTable();
                qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
                dcmpy = dl.dts(qry);
                q = dcmpy.Rows[0][0].ToString();
                int wn = (12 - q.Length / 2);
                if (wn < 0)
                {
                    wn = 0;
                }
                sz = TextRenderer.MeasureText(q, printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(q, printFonthead1, Brushes.Black, wn*10, y, new StringFormat());

                c++;
                c++;
                sz = TextRenderer.MeasureText(txtheader.Text, printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                // The txtheader title is drawn at x = 50 here, not at x = 80 as in the per-user
                // report.
                ev.Graphics.DrawString(txtheader.Text, printFonthead1, Brushes.Black, 50, y, new StringFormat());
                c++;
                c++;
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(fromdatepicker.Value.ToString("dd/MM/yyyy") + "  To " + todatepicker.Value.ToString("dd/MM/yyyy"), printFonthead1, Brushes.Black, 50, y, new StringFormat());
                c++;
                c++;
                sz = TextRenderer.MeasureText("----------------------------------------------------", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, y, new StringFormat());

                c++;
                sz = TextRenderer.MeasureText("Employee", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Employee", printFonthead1, Brushes.Black, leftMargin, y, new StringFormat());

                sz = TextRenderer.MeasureText("Amount", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Amount", printFonthead1, Brushes.Black, 180, y, new StringFormat());
                c++;
                sz = TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead1, Brushes.Black, leftMargin, y, new StringFormat());
                newwcnt = 1;
            }

            for (int rc = itemrowcnt; rc < dt_reports.Rows.Count; rc++)
            {

                // At the row five from the end, a dashed line in the item font is drawn at x = 0.
                // Then "Total    :  " plus txtamnt is drawn at x = 130 on the next slot, in place
                // of that row's contents.
                if (rc == dt_reports.Rows.Count - 5)
                {
                    sz = TextRenderer.MeasureText("----------------------------------------------------------", printFontitem1, sz);
                    y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                    ev.Graphics.DrawString("----------------------------------------------------------", printFontitem1, Brushes.Black, 0, y, new StringFormat());
                    c++;
                    sz = TextRenderer.MeasureText("Total    :  " + txtamnt.Text, printFontitem1, sz);
                    y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                    ev.Graphics.DrawString("Total    :  " + txtamnt.Text, printFontitem1, Brushes.Black, 130, y, new StringFormat());
                }
                else if (rc < dt_reports.Rows.Count)
                {

                    // Column 1 is the employee and column 2 is the amount. The amount is stored in
                    // the shared amts field before being drawn at x = 180.
                    q = (dt_reports.Rows[rc][1].ToString());
                    amts="";
                    b = "";
                    amts = (dt_reports.Rows[rc][2].ToString());
                   
                    sz = TextRenderer.MeasureText(q, printFontitem1, sz);
                    y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                    ev.Graphics.DrawString(q, printFontitem1, Brushes.Black, 0, y, new StringFormat());
                    sz = TextRenderer.MeasureText(amts, printFontitem1, sz);
                    y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                    ev.Graphics.DrawString(amts, printFontitem1, Brushes.Black, 180, y, new StringFormat());
                }
                // The page-full logic matches the per-user report: one slot per step, and a new
                // page after 48 slots.
                c = c + 1;
                itemrowcnt++;
                if (c >= 48)
                {

                    c = 0;
                    ev.HasMorePages = true;
                    break;
                }
            }
            if (itemrowcnt == dt.Rows.Count + 2)
            {
                ev.HasMorePages = false;

            }

        }



        /// <summary>
        /// Draws one page of the item listing. Each row shows the item name, quantity, unit and
        /// amount at x = 0, 170, 200 and 235. A label12/txtamnt total line comes after the last
        /// row. Unlike the other handlers, itemrowcnt advances only for data rows, and the loop
        /// runs two steps past the data.
        /// </summary>
        private void pd_PrintPages1(Object sender, PrintPageEventArgs ev)
        {

            int c = 0; float y = 0; int i; string empqty; string q = ""; string a; string b;
            linesPerPage = 6.768f;
            Size sz = new Size(int.MaxValue, int.MinValue);
            c = 0;

            if (newwcnt == 0)
            {

                DataTable dcmpy;
                dcmpy = new DataTable();
                qry = " select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
                dcmpy = dl.dts(qry);
                q = dcmpy.Rows[0][0].ToString();
                int wn = (12 - q.Length / 2);
                if (wn < 0)
                {
                    wn = 0;
                }
                sz = TextRenderer.MeasureText(q, printFonthead1, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(q, printFonthead1, Brushes.Black, wn*10, y, new StringFormat());
                c++;
                c++;
                sz = TextRenderer.MeasureText(txtheader.Text, printFonthead, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(txtheader.Text, printFonthead, Brushes.Black, 50, y, new StringFormat());
                c++;
                c++;
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(fromdatepicker.Value.ToString("dd/MM/yyyy") + "  To " + todatepicker.Value.ToString("dd/MM/yyyy"), printFonthead1, Brushes.Black, 50, y, new StringFormat());
                c++;
                c++;
                sz = TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                // The closing header line of this report and its column headings use
                // printFonthead, not printFonthead1 as in the other reports.
                ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead, Brushes.Black, leftMargin, y, new StringFormat());
                c++;
                sz = TextRenderer.MeasureText("Item", printFonthead, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Item", printFonthead, Brushes.Black, leftMargin, y, new StringFormat());

                sz = TextRenderer.MeasureText("Qty", printFonthead, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Qty", printFonthead, Brushes.Black, 170, y, new StringFormat());
                sz = TextRenderer.MeasureText("Unit", printFonthead, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Unit", printFonthead, Brushes.Black, 200, y, new StringFormat());
                sz = TextRenderer.MeasureText("Amt", printFonthead, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Amt", printFonthead, Brushes.Black, 235, y, new StringFormat());
                c++;
                sz = TextRenderer.MeasureText("--------------------------------------------------------------------", printFonthead, sz);
                y = topMargin + (c * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("--------------------------------------------------------------------", printFonthead, Brushes.Black, leftMargin, y, new StringFormat());
                newwcnt = 1;
            }

            // The loop runs two steps past the data. At rc == Count neither branch draws, which
            // leaves a blank line. At rc == Count + 1 the total line is drawn. When 48 lines are
            // used the page ends and the remaining rows and the total go to the next call.
            for (int rc = itemrowcnt; rc < dt_reports.Rows.Count + 2; rc++)
            {

                // This is the final step of the loop. The total text is label12 followed by
                // txtamnt, drawn at x = 100.
                if (rc == dt_reports.Rows.Count + 1)
                {
                    sz = TextRenderer.MeasureText(txtamnt.Text, printFontotheritem1, sz);
                    y = topMargin + (c * (printFonthead.GetHeight(ev.Graphics)));
                    ev.Graphics.DrawString(label12.Text + "  " + txtamnt.Text, printFontotheritem1, Brushes.Black, 100, y, new StringFormat());
                }
                else if (rc < dt_reports.Rows.Count)
                {

                    // Column mapping: 1 is the item name, 3 the quantity, 4 the unit text and 5
                    // the amount.
                    a = (dt_reports.Rows[rc][1].ToString());
                    q = (dt_reports.Rows[rc][4].ToString());
                    // The quantity is parsed with Convert.ToDecimal and formatted with N0: group
                    // separators, no decimal places, current culture. A null cell becomes an empty
                    // string through ToString, and Convert.ToDecimal throws FormatException on an
                    // empty string, which aborts the page.
                    b = string.Format("{0:N0}", Convert.ToDecimal(dt_reports.Rows[rc][3].ToString()));
                    // The amount in column 5 is parsed the same way, so the same FormatException
                    // applies, before it is passed through cls.decimals.
                    string w = (cls.decimals(Convert.ToDecimal(dt_reports.Rows[rc][5].ToString())));
                    // Short quantities are left-padded with spaces to three characters: 5 becomes
                    // "  5" and 12 becomes " 12". This keeps them in step with three-character
                    // quantities under the Qty heading. Longer values such as "1,234" are drawn as
                    // they are.
                    if (b.Length == 1)
                    {
                        b="  "+b;
                    }
                    if (b.Length == 2)
                    {
                        b = " "+b;
                    }
                    // Item names longer than 18 characters are cut to their first 18 characters
                    // and not wrapped, so they stay clear of the quantity column at x = 170.
                    if (dt_reports.Rows[rc][1].ToString().Length > 18)
                    {
                        a = dt_reports.Rows[rc][1].ToString().Substring(0, 18); 
                    }
                    sz = TextRenderer.MeasureText(a, printFontotheritem1, sz);
                    // Data rows here are spaced by printFontotheritem1's height, while the total
                    // line above uses printFonthead's height.
                    y = topMargin + (c * printFontotheritem1.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(a, printFontotheritem1, Brushes.Black, 0, y, new StringFormat());
                    sz = TextRenderer.MeasureText(b, printFontotheritem1, sz);
                    y = topMargin + (c * printFontotheritem1.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(b, printFontotheritem1, Brushes.Black, 170, y, new StringFormat());

                    if (q.Contains("Total"))
                    {
                        sz = TextRenderer.MeasureText(q, printFontotheritem1, sz);
                        y = topMargin + (c * printFontotheritem1.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(q, printFontotheritem1, Brushes.Black, 200, y, new StringFormat());
                    }
                    else
                    {
                        sz = TextRenderer.MeasureText(q, printFontotheritem1, sz);
                        y = topMargin + (c * printFontotheritem1.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(q, printFontotheritem1, Brushes.Black, 200, y, new StringFormat());
                    }
                    sz = TextRenderer.MeasureText(w, printFontotheritem1, sz);
                    y = topMargin + (c * printFontotheritem1.GetHeight(ev.Graphics));
                    // The amount is right of the unit text at x = 235, so a unit string wider than
                    // about 35 units overlaps it.
                    ev.Graphics.DrawString(w, printFontotheritem1, Brushes.Black, 235, y, new StringFormat());
                    // Only data rows advance itemrowcnt. On a continuation page the loop therefore
                    // restarts at the first unprinted data row, or at Count if all data rows were
                    // printed. The blank step and the total step are then redone from there.
                    itemrowcnt++;
                }
                c = c + 1;
                // The rc <= Count condition stops a new page being requested once the total line
                // has been drawn. If the total lands in slot 48, the loop simply ends. If the page
                // fills at the blank step (rc == Count), the next page repeats the blank line and
                // then prints the total.
                if (c >= 48 && rc <= dt_reports.Rows.Count)
                {
                    ev.HasMorePages = true;
                    // return leaves the handler at once, so the itemrowcnt check after the loop is
                    // skipped for pages that continue.
                    return;
                }

            }
            if (itemrowcnt == dt_item.Rows.Count)
            {
                ev.HasMorePages = false;

            }
        }

    }
}
