/*
 * Draws one page of a sales bill as the form's PrintPage handler. The content comes from
 * Billprint.dt_data, a single header row read by column index, and Billprint.dttrans, one row per
 * item, plus a logo image loaded from the restoconfig table. Every part of the bill has a row
 * counter y, and each draw call turns it into a vertical position as topMargin plus y times a font
 * height. Form fields carry state from one call to the next: newwcnt steps through the header,
 * item and totals stages (0, 1, 5, 6); entry3 to entry5 gate the dividers and column headings;
 * itemrowcnt and arraycnt hold positions in the item and totals lists; printoption supplies label
 * text and TRUE/FALSE switches. This method only moves newwcnt forward, so a new bill needs it
 * back at 0 before printing starts.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;

using System.Windows.Forms;
using PointofSale.PLL;
using PointofSale;
using System.Management;

namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        /// <summary>
        /// Runs once per page the print job requests and draws everything with ev.Graphics at fixed
        /// x offsets. The staged fields decide which sections this call draws. Near the end the
        /// method clears ev.HasMorePages, so the job ends after the page this call produces.
        /// </summary>
        private void pd_PrintPages(object sender, PrintPageEventArgs ev)
        {
            // These arrays are later replaced by Split results. strlable keeps its ten null
            // entries unless the totals stage splits the labels into it during this call.
            string[] strarr = new string[2];
            string[] strlable = new string[10];
            string[] straddressarr = new string[10];
            string[] strqry = new string[10];
            string[] stramtarr = new string[10];
            string[] strtaxarr = new string[10];
            // y counts rows drawn below topMargin. Each DrawString top is topMargin + y * a font
            // height, so y++ moves to the next row.
            int y = 0;
            float h = 0f;
            // address is reused in two ways: first as the label text for the totals, then as each
            // value printed beside a label.
            string address = null;
            string str = "";
            linesPerPage = 6.768f;
            Size proposedSize = new Size(2147483647, -2147483648);
            // The logo is read again on every page call, using its own connection built from
            // Login.dbcon. Fill opens a closed connection itself and closes it again once the rows
            // are read.
            SqlConnection oConn = new SqlConnection(Login.dbcon);
            SqlCommand oCmd = new SqlCommand("select logo from restoconfig", oConn);
            SqlDataAdapter adpt = new SqlDataAdapter(oCmd);
            DataSet ds = new DataSet();
            adpt.Fill(ds);

            // Only the first restoconfig row is used; with no rows no logo is drawn.
            if (ds.Tables[0].Rows.Count > 0)
            {
                // A NULL logo converts to an empty string and is skipped. A byte array converts to
                // its type name, so an empty array passes this test and is stopped by the length
                // check below.
                if (Convert.ToString(ds.Tables[0].Rows[0]["logo"]) != "")
                {
                    // The cast needs the logo column to hold binary data; any other non-empty type
                    // would throw here.
                    MemoryStream stream = new MemoryStream((byte[])ds.Tables[0].Rows[0]["logo"]);
                    long length = stream.Length;
                    if (length > 0L)
                    {
                        // new Bitmap throws an ArgumentException if the bytes are not an image
                        // format GDI+ can read, which ends the print call.
                        Image oImage = new Bitmap(stream);
                        Point p = new Point(20, 0);
                        // Starts from the margin bounds, but all four members are overwritten. The
                        // logo therefore always lands at x 20, y 0, stretched to 240 by 120
                        // whatever its own size.
                        Rectangle destRect = ev.MarginBounds;
                        destRect.Height = 120;
                        destRect.Width = 240;
                        destRect.Y = 0;
                        destRect.X = 20;
                        ev.Graphics.DrawImage(oImage, destRect);
                        // Pushes every later row below the logo. Without a logo, topMargin keeps
                        // whatever value the field already held.
                        this.topMargin = 120f;
                    }
                }
            }

            y = 0;
            // The header stage draws only while newwcnt is 0. It closes itself by setting newwcnt
            // to 1 at its end.
            if (this.newwcnt == 0)
            {
                int l = 0;
                string sheader;
                sheader = "";
                // Column 0 is the heading. It is centred on a grid of about 24 characters at 10
                // units each: l = 12 - length/2, drawn at x = l*10. A 10-character heading gives l
                // 7 and x 70.
                str = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][0].ToString();
                if (str != "")
                {
                    l = 12 - str.Length / 2;
                    if (l < 0)
                    {
                        l = 0;
                    }
                    // A heading over 24 characters is split once at 24. The first part keeps the l
                    // from the full length: 30 characters gives 12 - 15 = -3, clamped to 0. The
                    // remainder is centred on its own length: 6 characters gives l 9 and x 90.
                    if (str.Length > 24)
                    {
                        sheader = str.Substring(0, 24);
                        Size size = TextRenderer.MeasureText(sheader, this.printFonthead, proposedSize);
                        // Header rows are spaced by printFont's height even though the text is
                        // drawn in printFonthead.
                        h = topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(sheader, this.printFonthead, Brushes.Black, (float)(l * 10), h, new StringFormat());
                        y++;
                        l = 12 - str.Substring(24, str.Length - 24).Length / 2;
                        if (l < 0)
                        {
                            l = 0;
                        }
                        size = TextRenderer.MeasureText(str.Substring(24, str.Length - 24), this.printFonthead, proposedSize);
                        h = topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(str.Substring(24, str.Length - 24), this.printFonthead, Brushes.Black, (float)(l * 10), h, new StringFormat());
                        y++;
                    }
                    else
                    {
                        Size size = TextRenderer.MeasureText(str, this.printFonthead, proposedSize);
                        h = topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(str, printFonthead, Brushes.Black, (float)(l * 10), h, new StringFormat());
                        y++;
                    }
                }
                // Column 1 holds multi-line address text. Carriage returns are removed first, so
                // CRLF and LF line ends both split cleanly on newline.
                str = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][1].ToString().Replace("\r", "");
                strarr = str.Split(new char[] { '\n' });
                string[] array = strarr;
                for (int i = 0; i < array.Length; i++)
                {
                    string str2 = array[i];
                    // A blank address line draws nothing and does not advance y.
                    if (Convert.ToString(str2) != "")
                    {if (str2.Length > 40)
                        {
                            // Address lines use a 40-character grid at 7 units per character: l =
                            // 20 - length/2 and x = l*7. A line over 40 characters is split once
                            // at 40, and its first part takes l from the full length. A
                            // 50-character line gives l -5, clamped to 0; its 10-character
                            // remainder gives l 15 and x 105. Text past 80 characters stays on
                            // that second row.
                            l = 20 - str2.Length / 2;
                            if (l < 0)
                            {
                                l = 0;
                            }
                            str = str2.Substring(0, 40);
                            Size size = TextRenderer.MeasureText(str, this.printFontaddress, proposedSize);
                            h = topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                            ev.Graphics.DrawString(str, this.printFontaddress, Brushes.Black, (float)(l * 7), h, new StringFormat());
                            y++;
                            l = 0;
                            str = str2.Substring(40, str2.Length - 40);
                            l = 20 - str.Length / 2;
                            if (l < 0)
                            {
                                l = 0;
                            }
                            size = TextRenderer.MeasureText(str, this.printFontaddress, proposedSize);
                            h = this.topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                            ev.Graphics.DrawString(str, this.printFontaddress, Brushes.Black, (float)(l * 7), h, new StringFormat());
                            y++;
                        }
                        else
                        {
                            // A short line is centred on its own length: 30 characters gives l 5
                            // and x 35.
                            str = str2;
                            l = 20 - str2.Length / 2;
                            if (l < 0)
                            {
                                l = 0;
                            }
                            Size size = TextRenderer.MeasureText(str, this.printFontaddress, proposedSize);
                            h = this.topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                            ev.Graphics.DrawString(str, this.printFontaddress, Brushes.Black, (float)(l * 7), h, new StringFormat());
                            y++;
                        }
                    }
                }
                // Columns 2 and 22 each print upper-cased on their own row, centred on 15 -
                // length/2 at 10 units per character. A 10-character value gives l 10 and x 100.
                str = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][2].ToString().ToUpper();
                l = 15 - str.Length / 2;
                if (l < 0)
                {
                    l = 0;
                }
                Size size3 = TextRenderer.MeasureText(str, printFontaddress, proposedSize);
                h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString(str, printFontaddress, Brushes.Black,(float) (l*10), h, new StringFormat());
                y++;

                str = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][22].ToString().ToUpper();
                l = 15 - str.Length / 2;
                if (l < 0)
                {
                    l = 0;
                }
                size3 = TextRenderer.MeasureText(str, printFontaddress, proposedSize);
                h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString(str, printFontaddress, Brushes.Black, (float)(l*10), h, new StringFormat());
                y++;
                // taxsts picks the title: TAX gives TAX INVOICE, anything else gives INVOICE. The
                // same TAX value also turns on the VAT lines in the totals and the tax breakdown
                // further down.
                if (taxsts == "TAX")
                {
                    size3 = TextRenderer.MeasureText("TAX INVOICE", printFonthead, proposedSize);
                    h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("TAX INVOICE", printFonthead, Brushes.Black, 80f, h, new StringFormat());
                    y++;
                    // printoption[9, 1] switches on the Arabic lines throughout the bill. Each one
                    // adds a row under its English counterpart, which pushes everything after it
                    // down.
                    if (printoption[9, 1].ToString().Trim() == "TRUE")
                    {
                        size3 = TextRenderer.MeasureText("فاتورة الضريبة", printFonthead, proposedSize);
                        h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString("فاتورة الضريبة ", printFonthead, Brushes.Black, 95f, h, new StringFormat());
                        y++;
                    }
                }
                else
                {
                    size3 = TextRenderer.MeasureText("INVOICE", printFonthead, proposedSize);
                    h =topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("INVOICE", printFonthead, Brushes.Black, 95f, h, new StringFormat());
                    y++;
                    if (printoption[9, 1].ToString().Trim() == "TRUE")
                    {
                        size3 = TextRenderer.MeasureText("فاتورة ", printFonthead, proposedSize);
                        h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString("فاتورة ", printFonthead, Brushes.Black, 110f, h, new StringFormat());
                        y++;
                    }
                }
                size3 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, proposedSize);
                h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black,(float) leftMargin, h, new StringFormat());
                y++;
                // Sorts the items of dttrans by the sign of Amount1. Field<float> needs that
                // column typed as float and non-null, or it throws. Zero amounts count toward
                // neither side.
                int dt = dttrans.AsEnumerable().Count((DataRow row) => row.Field<float>("Amount1") < 0f);
                int cr = dttrans.AsEnumerable().Count((DataRow row) => row.Field<float>("Amount1") > 0f);
                // A bill with at least one negative amount and no positive one prints as a return,
                // numbered from column 27 instead of column 8.
                if (dt > 0 && cr == 0)
                {
                    size3 = TextRenderer.MeasureText("Retrun No ", printFonthead, proposedSize);
                    h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("Retrun No ", printFonthead, Brushes.Black, (float)leftMargin, h, new StringFormat());
                    str = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][27].ToString();
                    size3 = TextRenderer.MeasureText(str, this.printFonthead, proposedSize);
                    h = this.topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(str, this.printFonthead, Brushes.Black, 80f, h, new StringFormat());
                    // With a nonzero returntransaction_id, the return gets a second row. It shows
                    // the sno stored for that transaction in tbl_salesdetails, as the number the
                    // return is against.
                    if (returntransaction_id != 0)
                    {
                        y++;
                        qry = "select sno from tbl_salesdetails where transactionid='" + returntransaction_id + "'";
                        string refsno =dl.excScalar(qry);

                        size3 = TextRenderer.MeasureText("Against No ", printFonthead, proposedSize);
                        h =topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString("Against No ", printFonthead, Brushes.Black, (float)leftMargin, h, new StringFormat());
                        size3 = TextRenderer.MeasureText(refsno, this.printFonthead, proposedSize);
                        h =topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(refsno, this.printFonthead, Brushes.Black, 80f, h, new StringFormat());
                    }
                }
                else
                {
                    // A sales bill prints column 8 as its number. There is no y++ here, so the
                    // date below shares this row.
                    size3 = TextRenderer.MeasureText("Bill No ", this.printFonthead, proposedSize);
                    h = this.topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("Bill No ", this.printFonthead, Brushes.Black, (float)this.leftMargin, h, new StringFormat());
                    str = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][8].ToString();
                    size3 = TextRenderer.MeasureText(str, this.printFonthead, proposedSize);
                    h = this.topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(str, this.printFonthead, Brushes.Black, 80f, h, new StringFormat());
                }
                // The date is drawn at x 150 and 190 on the current row. That is the number's row,
                // or the Against row when one was added above.
                size3 = TextRenderer.MeasureText("Date ", printFonthead, proposedSize);
                h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("Date ", printFontother, Brushes.Black, 150f, h, new StringFormat());
                str = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][3].ToString();
                size3 = TextRenderer.MeasureText(str, printFontother, proposedSize);
                h = this.topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString(str, printFontother, Brushes.Black,190f, h, new StringFormat());
                y++;
                // j counts every element read from printoption, k is the printoption row those
                // elements come from, and l1 counts the pairs printed so far. num4 and num5 hold
                // the x of the current label and value.
                int j = 0;
                int k = 0;
                int l1 = 0;
                int num4 = 0;
                int num5 = 80;
                int num6 = 140;
                int num7 = 190;
                str = "";
                // foreach over the two-dimensional printoption visits elements row by row: [0,0],
                // [0,1], [1,0], [1,1] and so on. Odd j are therefore the column-1 switches and
                // even j the column-0 labels. When the switch at [k,1] reads TRUE, the label
                // printoption[k,0] and its value are printed.
                foreach (string text in printoption)
                {
                    string textoption = "";
                    // Only an element reading TRUE prints anything. A column-0 label that itself
                    // reads TRUE would also pass, with an empty value beside it.
                    if (text.Trim() == "TRUE")
                    {
                        // Pairs alternate between a left slot (label x 0, value x 70) and a right
                        // slot (label 150, value 190). y advances only after a right slot, so two
                        // pairs share a row.
                        if (l1 % 2 == 0)
                        {
                            num4 = 0;
                            num5 = 70;
                        }
                        else
                        {
                            num4 = 150;
                            num5 = 190;
                        }
                        // Maps the switch position to a dt_data column: j 1 to column 23, 3 to 4,
                        // 5 to 6, 7 to 24 and 9 to 7.
                        if (j == 1)
                        {
                            textoption = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][23].ToString();
                        }
                        else if (j == 3)
                        {
                            textoption = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][4].ToString();
                        }
                        else if (j == 5)
                        {
                            textoption = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][6].ToString();
                        }
                        else if (j == 7)
                        {
                            textoption = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][24].ToString();
                        }
                        else if (j == 9)
                        {
                            textoption = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][7].ToString();
                        }
                        str = printoption[k, 0];
                        size3 = TextRenderer.MeasureText(str, printFonthead, proposedSize);
                        h = (float)(this.topMargin + (float)y * printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(str, printFontother, Brushes.Black, (float) num4, h, new StringFormat());
                        size3 = TextRenderer.MeasureText(textoption, printFontother, proposedSize);
                        h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(textoption, printFontother, Brushes.Black, (float)num5, h, new StringFormat());
                        if (l1 % 2 != 0)
                        {
                            y++;
                        }
                        l1++;
                    }
                    // k advances after every odd j, so k equals j/2 rounded down while the loop
                    // runs.
                    j++;
                    if (j % 2 == 0)
                    {
                        k++;
                    }
                    // Only printoption rows 0 to 4 are read here. If an odd number of pairs
                    // printed, the last one sits in the left slot with y not yet advanced, so y
                    // moves down once here. Example: switches TRUE on rows 0, 2 and 3 fill left,
                    // then right (y++), then left, and this y++ closes the third pair's row.
                    if (j == 10)
                    {
                        if (l1 % 2 != 0)
                        {
                            y++;
                        }
                        break;
                    }
                }
                // The switch in row 5 prints the customer from column 5 on a row of its own.
                if (printoption[5, 1].ToString().Trim() == "TRUE")
                {
                    size3 = TextRenderer.MeasureText("Customer", printFonthead, proposedSize);
                    h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("Customer", printFontother, Brushes.Black, leftMargin, h, new StringFormat());
                    size3 = TextRenderer.MeasureText(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][5].ToString(), printFontother, proposedSize);
                    h = this.topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][5].ToString(),printFontother, Brushes.Black, 70f, h, new StringFormat());
                    y++;
                }
                // A non-empty column 26 adds a VAT No row, with the value at x 70.
                if (Convert.ToString(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][26].ToString()) != "")
                {
                    size3 = TextRenderer.MeasureText("VAT No", printFontother, proposedSize);
                    h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("VAT No", printFontother, Brushes.Black, leftMargin, h, new StringFormat());
                    str = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][26].ToString();
                    size3 = TextRenderer.MeasureText(str, printFontother, proposedSize);
                    h = this.topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(str, printFontother, Brushes.Black, 70f, h, new StringFormat());
                    y++;
                }
                // Marks the header done, so later page calls skip it.
                this.newwcnt = 1;
            }
            // entry3, entry4 and entry5 gate the divider, the column headings and the second
            // divider. Within this method each becomes 1 only when y equals 2000 straight after
            // drawing. Otherwise these sections draw on every call.
            if (this.entry3 == 0)
            {
                Size size3 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, proposedSize);
                h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, h, new StringFormat());
                y++;
                if (y == 2000)
                {
                    this.entry3 = 1;
                    y = 0;
                    ev.HasMorePages = true;
                }
            }
            if (this.entry4 == 0)
            {
                // Heading x offsets are 0, 150, 190 and 240. Item rows print quantity, rate and
                // amount at 150 (or 130 in the newprint.txt layout), 180 and 230.
                Size size3 = TextRenderer.MeasureText("Item", printFontaddress, proposedSize);
                h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("Item", printFontaddress, Brushes.Black, leftMargin, h, new StringFormat());
                size3 = TextRenderer.MeasureText("QTY", printFontaddress, proposedSize);
                h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("QTY", printFontaddress, Brushes.Black, (float)150, h, new StringFormat());
                size3 = TextRenderer.MeasureText("Rate", printFontaddress, proposedSize);
                h =topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("Rate", printFontaddress, Brushes.Black, (float)190, h, new StringFormat());
                size3 = TextRenderer.MeasureText("AMT", printFontaddress, proposedSize);
                h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("AMT", printFontaddress, Brushes.Black, (float)240, h, new StringFormat());
                y++;
                if (printoption[9, 1].ToString().Trim() == "TRUE")
                {
                    size3 = TextRenderer.MeasureText("اسم الصنف", printFontaddress, proposedSize);
                    h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("اسم الصنف", printFontaddress, Brushes.Black, leftMargin, h, new StringFormat());
                    size3 = TextRenderer.MeasureText("الكمية", printFontaddress, proposedSize);
                    h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("الكمية", printFontaddress, Brushes.Black, (float)150, h, new StringFormat());
                    size3 = TextRenderer.MeasureText("السعر", printFontaddress, proposedSize);
                    h = this.topMargin + (float)y * this.printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("السعر", printFontaddress, Brushes.Black, (float)190, h, new StringFormat());
                    size3 = TextRenderer.MeasureText("المبلغ", printFontaddress, proposedSize);
                    h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("المبلغ", printFontaddress, Brushes.Black, (float)240, h, new StringFormat());
                    y++;
                }
                if (y == 2000)
                {
                    entry4 = 1;
                    y = 0;
                    ev.HasMorePages = true;
                }
            }
            // Unlike the two blocks above, this one checks y before drawing. Its end sets newwcnt
            // to 5, which opens the item stage.
            if (entry5 == 0)
            {
                if (y == 2000)
                {
                    entry5 = 1;
                    y = 0;
                    ev.HasMorePages = true;
                }
                Size size3 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, proposedSize);
                h = topMargin + (float)y * printFont.GetHeight(ev.Graphics);
                // h - 5 pulls this divider up a little from its row position.
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, h - 5, new StringFormat());
                y++;
                newwcnt = 5;
            }
            // itemtotal sums the amounts printed in this call and becomes the Total value in the
            // totals stage.
            decimal itemtotal = 0;
            if (newwcnt == 5)
            {
                int rcou = 0;

                // Starts at itemrowcnt, so a call after a page break continues from the first item
                // not yet printed. itemrowcnt rises by one for each item drawn.
                for (rcou = itemrowcnt; rcou < PointofSale.PLL.Print.Billprint.dttrans.Rows.Count; rcou++)
                {
                    // Whether newprint.txt exists in the application folder picks the layout. With
                    // the file, the name takes a full row and column 23 sits left of quantity,
                    // rate and amount on the next row. Without it, the name is cut to fit beside
                    // the numbers.
                    if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "newprint.txt")))
                    {
                        str = PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][1].ToString();
                        string qty = PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][6].ToString();
                        string amt = cls.decimals(Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][15].ToString()));
                        // Rate adds the percentage in column 12 to the base price in column 7. A
                        // price of 100 with 15 gives 100 + 100*15/100 = 115.
                        string rate = cls.decimals(Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][7].ToString()) + (Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][7].ToString()) * Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][12].ToString()) / 100));
                        // When column 14, the value printed beside Discount in the totals, is
                        // above 0, the amount becomes quantity times the rate above. Otherwise
                        // column 15 is used as stored. Column 14 must parse as a decimal or this
                        // throws.
                        if (Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                        {
                            amt =cls.decimals( Convert.ToDecimal(qty) * Convert.ToDecimal(rate));
                        }
                        else
                        {
                            amt = cls.decimals(Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][15].ToString()));
                        }
                        // Adds the string cls.decimals returned, so the total is the sum of the
                        // values as printed.
                        itemtotal = itemtotal + Convert.ToDecimal(amt);
                        // Pads quantities of up to 3 characters on the left: 5 becomes two spaces
                        // and 5, and 12 becomes one space and 12. The length-1 case already
                        // reaches 3 characters, so the second check leaves it alone.
                        if (qty.Length == 1)
                        {
                            qty = "  " + qty;
                        }
                        if (qty.Length == 2)
                        {
                            qty = " " + qty;
                        }
                        Size size3 = TextRenderer.MeasureText(str, printFontother, proposedSize);
                        // Item rows are spaced by printFonthead's height and drawn 25 units higher
                        // than their row position.
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(str, printFontother, Brushes.Black, 0f, h - 25, new StringFormat());
                        y++;

                        // Column 23 of the item goes at x 0 on the row after the name, beside the
                        // numbers.
                        size3 = TextRenderer.MeasureText(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][23].ToString(), printFontother, proposedSize);
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][23].ToString(), printFontother, Brushes.Black, 0f, h - 25, new StringFormat());

                        size3 = TextRenderer.MeasureText(qty, printFontother, proposedSize);
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(qty, printFontother, Brushes.Black, 130f, h - 25, new StringFormat());

                        // A 5-character rate gets one leading space so it lines up with
                        // 6-character values; the amount below is padded the same way.
                        if(rate.Length==5)
                            rate= " " +rate;

                        size3 = TextRenderer.MeasureText(rate, printFontother, proposedSize);
                        h =topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(rate, printFontother, Brushes.Black, 180f, h - 25, new StringFormat());

                        if (amt.Length == 5)
                            amt = " " + amt;

                        size3 = TextRenderer.MeasureText(amt, printFontother, proposedSize);
                        h =topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(amt, printFontother, Brushes.Black,230f, h - 25, new StringFormat());
                        y++;
                        itemrowcnt++;
                    }
                    else
                    {
                        // This layout keeps name, quantity, rate and amount on one row, with the
                        // quantity at x 150.
                        str = PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][1].ToString();
                        string qty = PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][6].ToString();
                        string amt = cls.decimals(Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][15].ToString()));
                        if (qty.Length == 1)
                        {
                            qty = "  " + qty;
                        }
                        if (qty.Length == 2)
                        {
                            qty = " " + qty;
                        }

                        string rate;
                        // When column 14 is 0 and the item's column 10 is nonzero, the amount
                        // stays as column 15 and the rate is derived from it. For example, 230
                        // over a quantity of 2 gives 115. A quantity of 0 makes this decimal
                        // division throw.
                        if (float.Parse(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][14].ToString()) == 0 && float.Parse(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][10].ToString()) != 0)
                        {
                            rate = cls.decimals(Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][15].ToString()) / Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][6].ToString()));
                        }
                        else
                        {
                            // Otherwise the rate is the base price plus the column 12 percentage,
                            // and the amount is quantity times rate. Convert.ToDecimal accepts the
                            // spaces added to qty because decimal parsing allows leading white
                            // space.
                            rate = cls.decimals(Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][7].ToString()) + (Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][7].ToString()) * Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][12].ToString()) / 100));
                            amt =cls.decimals(Convert.ToDecimal(qty) * Convert.ToDecimal(rate));
                        }
                        itemtotal = itemtotal + Convert.ToDecimal(amt);
                        
                        // Names over 19 characters print their first 18 here and continue on the
                        // row below.
                        if (PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][1].ToString().Length > 19)
                        {
                            str = PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][1].ToString().Substring(0, 18);
                        }
                        Size size3 = TextRenderer.MeasureText(str, printFontother, proposedSize);
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(str, printFontother, Brushes.Black, 0f, h - 25, new StringFormat());

                        size3 = TextRenderer.MeasureText(qty, printFontother, proposedSize);
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(qty, printFontother, Brushes.Black, 150f, h - 25, new StringFormat());

                        if (rate.Length == 5)
                            rate = " " + rate;

                        size3 = TextRenderer.MeasureText(rate, printFontother, proposedSize);
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(rate, printFontother, Brushes.Black, 180f, h - 25, new StringFormat());

                        if (amt.Length == 5)
                            amt = " " + amt;

                        size3 = TextRenderer.MeasureText(amt, printFontother, proposedSize);
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(amt, printFontother, Brushes.Black, 230f, h - 25, new StringFormat());
                        y++;
                        itemrowcnt++;
                        // The continuation starts at index 19. It takes the rest of the name when
                        // the name has 38 characters or fewer, and 18 characters otherwise.
                        if (PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][1].ToString().Length > 19)
                        {
                            int ref_item_length = PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][1].ToString().Length;
                            if (ref_item_length > 38)
                            {
                                str = PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][1].ToString().Substring(19, 18);
                            }
                            else
                            {
                                str = PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][1].ToString().Substring(19, PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][1].ToString().Length - 19);

                            }
                            size3 = TextRenderer.MeasureText(str, printFontother, proposedSize);
                            h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                            ev.Graphics.DrawString(str, printFontother, Brushes.Black, 0f, h - 25, new StringFormat());
                            y++;
                        }
                        // printoption[10, 1] adds column 24 of the item on a row of its own.
                        if (printoption[10, 1].ToString().Trim() == "TRUE")
                        {
                            str = PointofSale.PLL.Print.Billprint.dttrans.Rows[rcou][24].ToString();
                            size3 = TextRenderer.MeasureText(str, printFontother, proposedSize);
                            h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                            ev.Graphics.DrawString(str, printFontother, Brushes.Black, 0f, h - 25, new StringFormat());
                            y++;
                        }
                    }
                    // When y reaches 2000 the loop stops and asks for another page. itemrowcnt
                    // already points at the next item.
                    if (y == 2000)
                    {
                        y = 0;
                        ev.HasMorePages = true;
                        break;
                    }
                }
                // The totals stage opens once this loop ends, whether it ran out of items or broke
                // for a page.
                newwcnt = 6;
            }
            // n indexes the values in strtax. itpnt is how many label/value pairs the first totals
            // loop may print; the second loop prints the rest.
            int n = 0;
            int itpnt = 0;
            string strtax = "";
            if (newwcnt == 6)
            {
                Size size3 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, proposedSize);
                h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, h - 30, new StringFormat());
                y++;
                // Two row steps leave a blank row under the divider.
                y++;
                n = 0;
                if (taxsts == "TAX")
                {
                    if (Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                    {
                        // Writes column 9 minus column 14 back into the shared dt_data row, and
                        // that adjusted value is printed as Vat Exclusive. Total comes from
                        // itemtotal, and the Balance value on every branch is cls.decimals(0).
                        PointofSale.PLL.Print.Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][9]) - Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][14]));
                        // Labels and values are split on newline and paired by position. Here the
                        // lines of column 17 take the lines of column 12. The trailing
                        // zero lands on Balance only when the line counts agree.
                        address = "Total\nDiscount\nVat Exclusive\nVAT\nNet Amount\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                        strtax = cls.decimals(itemtotal) + "\n" + Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) + "\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][9].ToString().Replace("\n", "") + "\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][10].ToString().Replace("\n", "") + "\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + cls.decimals(0);
                        // The first loop prints the five pairs Total through Net Amount. The
                        // column 17 lines and Balance are left for the second loop.
                        itpnt = 5;
                    }
                    else
                    {
                        address = "Vat Exclusive\nVAT\nNet Amount\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                        // Without column 14, Vat Exclusive is derived as column 11 minus column
                        // 10: 115 and 15 give 100. It is followed by VAT (column 10) and Net
                        // Amount (column 11).
                        strtax = cls.decimals(Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][11].ToString()) - Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][10].ToString())).Replace("\n", "") + "\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][10].ToString().Replace("\n", "") + "\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + cls.decimals(0);
                        itpnt = 3;
                    }
                }
                else
                {
                    if (Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                    {
                        PointofSale.PLL.Print.Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][9]) - Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][14]));
                        // Non-TAX bills with column 14 above 0 list Total, Discount and Net
                        // Amount, but itpnt is 5. The first loop therefore also prints the first
                        // two lines of column 17 against their paired column 12 values.
                        address = "Total\nDiscount\nNet Amount\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                        strtax = cls.decimals(itemtotal) + "\n" + Convert.ToDecimal(PointofSale.PLL.Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) + "\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + cls.decimals(0);
                        itpnt = 5;
                    }
                    else
                    {
                        // A plain bill lists Net Amount (column 11), then the column 17 lines
                        // against the column 12 lines, then Balance.
                        address = "Net Amount\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                        strtax = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + PointofSale.PLL.Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + cls.decimals(0);
                        itpnt = 3;
                    }
                }
                strlable = address.Split(new char[]
                {
                    '\n'
                });
                strtaxarr = strtax.Split(new char[]
                {
                    '\n'
                });
                // itemrowcnt is reused here as a count of totals lines printed.
                itemrowcnt = 0;
                foreach (string text in strlable)
                {
                    // A label prints only while arraycnt equals itemrowcnt. Both must be 0 when
                    // the loop starts, and they rise together with each printed label. The first
                    // blank label raises only arraycnt, so no later label prints in this loop.
                    if (this.arraycnt == itemrowcnt && n < itpnt)
                    {
                        str = text;
                        if (Convert.ToString(str) != "")
                        {
                            size3 = TextRenderer.MeasureText(str, this.printFontitem, proposedSize);
                            h =topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                            // Labels go at x 150 and values at x 230, both drawn 45 units above
                            // their row position.
                            ev.Graphics.DrawString(str, printFontitem, Brushes.Black, (float)150, h - 45, new StringFormat());
                            // Each value is paired with its label by n, which counts the labels
                            // this loop has accepted.
                            address = strtaxarr[n];
                            if (address.Length == 5)
                            {
                                address = " " + address;
                            }
                            size3 = TextRenderer.MeasureText(address, printFontitem, proposedSize);
                            h =topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                            ev.Graphics.DrawString(address, printFontitem, Brushes.Black, (float)230, h - 45, new StringFormat());
                            y++;
                            itemrowcnt++;
                        }
                        n++;
                    }
                    if (y == 2000)
                    {
                        y = 0;
                        ev.HasMorePages = true;
                        break;
                    }
                    this.arraycnt++;
                }
                cutsts = 1;
            }
            // The tax breakdown runs on every call for TAX bills, outside the newwcnt stages.
            if (taxsts == "TAX")
            {
                Size size3 = TextRenderer.MeasureText("Tax Code", printFontitem, proposedSize);
                h = this.topMargin + (float)y * this.printFonthead.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("Tax Code", printFontitem, Brushes.Black, 0f, h - 45, new StringFormat());
                size3 = TextRenderer.MeasureText("Taxable Amount", printFontitem, proposedSize);
                h = this.topMargin + (float)y * this.printFonthead.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("Taxable Amt", printFontitem, Brushes.Black, 80f, h - 45, new StringFormat());
                size3 = TextRenderer.MeasureText("VAT Amt", printFontitem, proposedSize);
                h = this.topMargin + (float)y * this.printFonthead.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("VAT Amt", printFontitem, Brushes.Black, 170f, h - 45, new StringFormat());
                size3 = TextRenderer.MeasureText("Net Amt", printFontitem, proposedSize);
                h = this.topMargin + (float)y * this.printFonthead.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("Net Amt", printFontitem, Brushes.Black, 230f, h - 45, new StringFormat());
                y++;
                // The Arabic headings take two extra rows here.
                if (printoption[9, 1].ToString().Trim() == "TRUE")
                {
                    size3 = TextRenderer.MeasureText("الخاضع للضريبة", printFontitem, proposedSize);
                    h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("الخاضع للضريبة ", printFontitem, Brushes.Black, 80f, h - 45, new StringFormat());
                    size3 = TextRenderer.MeasureText("مبلغ", printFontitem, proposedSize);
                    h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("مبلغ", printFontitem, Brushes.Black, 185f, h - 45, new StringFormat());
                    size3 = TextRenderer.MeasureText("الإجمالي", printFontitem, proposedSize);
                    h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("الإجمالي", printFontitem, Brushes.Black, 235f, h - 45, new StringFormat());
                    y++;
                    size3 = TextRenderer.MeasureText("المبلغ", printFontitem, proposedSize);
                    h = topMargin + (float)y * this.printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("المبلغ", printFontitem, Brushes.Black, 95f, h - 45, new StringFormat());
                    size3 = TextRenderer.MeasureText("الضريبة", printFontitem, proposedSize);
                    h = this.topMargin + (float)y * this.printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("الضريبة", printFontitem, Brushes.Black, 180f, h - 45, new StringFormat());
                    size3 = TextRenderer.MeasureText("الصافي", printFontitem, proposedSize);
                    h = this.topMargin + (float)y * this.printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString("الصافي", printFontitem, Brushes.Black, 240f, h - 45, new StringFormat());
                    y++;
                }
                size3 = TextRenderer.MeasureText("-------------------------------------------------------------", printFontitem, proposedSize);
                h = this.topMargin + (float)y * this.printFonthead.GetHeight(ev.Graphics);
                ev.Graphics.DrawString("-------------------------------------------------------------", printFontitem, Brushes.Black, (float)this.leftMargin, h - 45, new StringFormat());
                y++;
                // Columns 18 to 21 hold one tax line per newline: code, taxable amount, VAT and
                // net. Column 18 decides how many rows print, and the other three are read at the
                // same position, so each needs at least as many lines or the indexing throws.
                straddressarr = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][18].ToString().Split(new char[]
                {
                    '\n'
                });
                strarr = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][19].ToString().Split(new char[]
                {
                    '\n'
                });
                strqry = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][20].ToString().Split(new char[]
                {
                    '\n'
                });
                stramtarr = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][21].ToString().Split(new char[]
                {
                    '\n'
                });
                this.arraycnt = 0;
                string[] array1 = straddressarr;
                int num10 = 0;
                while (num10 < array1.Length)
                {
                    str = array1[num10];
                    size3 = TextRenderer.MeasureText(str, printFontitem, proposedSize);
                    h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                    // Breakdown rows are drawn 48 units above their row position, with the code at
                    // x 15 and the amounts at 100, 180 and 240.
                    ev.Graphics.DrawString(str, printFontitem, Brushes.Black, 15f, h - 48, new StringFormat());
                    size3 = TextRenderer.MeasureText(strarr[arraycnt], printFontitem, proposedSize);
                    h =topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(strarr[arraycnt], printFontitem, Brushes.Black, (float)100, h - 48, new StringFormat());
                    size3 = TextRenderer.MeasureText(strqry[arraycnt], printFontitem, proposedSize);
                    h =topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(strqry[arraycnt], printFontitem, Brushes.Black, (float)180, h - 48, new StringFormat());
                    size3 = TextRenderer.MeasureText(stramtarr[arraycnt], printFontitem, proposedSize);
                    h =topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(stramtarr[arraycnt], printFontitem, Brushes.Black, (float)240, h - 48, new StringFormat());
                    y++;
                    arraycnt++;
                    num10++;
                }
                size3 = TextRenderer.MeasureText("-------------------------------------------------------------", printFontitem, proposedSize);
                h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                // This divider is drawn at the current y without advancing it; the y++ that
                // follows moves past it.
                ev.Graphics.DrawString("-------------------------------------------------------------", printFontitem, Brushes.Black, leftMargin, h - 70, new StringFormat());
            }
            y++;
            // When the totals stage did not run in this call, strtax is still empty and splits
            // into a single empty value.
            strtaxarr = strtax.Split(new char[]
            {
                '\n'
            });
            // Resets all three counters so the second loop reads labels and values from their
            // start.
            this.itemrowcnt = (this.arraycnt = (n = 0));
            foreach (string text in strlable)
            {
                // Skips the first itpnt labels, which the first loop handled, and prints the rest
                // with the value at the label's own position. Example: for a TAX bill with a
                // discount, itpnt is 5, so the labels from index 5 on are the column 17 lines and
                // Balance.
                if (this.arraycnt > itpnt - 1)
                {
                    str = text;
                    if (Convert.ToString(str) != "")
                    {
                        Size size3 = TextRenderer.MeasureText(str, printFontitem, proposedSize);
                        h =topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(str, printFontitem, Brushes.Black, (float)150, h - 70, new StringFormat());
                        address = strtaxarr[arraycnt];
                        if (address.Length == 5)
                        {
                            address = " " + address;
                        }
                        size3 = TextRenderer.MeasureText(address, printFontitem, proposedSize);
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(address, this.printFontitem, Brushes.Black, (float)230, h - 70, new StringFormat());
                        itemrowcnt++;
                        y++;
                        // For Balance, an Arabic label row is added beneath it when printoption[9,
                        // 1] is TRUE.
                        if (printoption[9, 1].ToString().Trim() == "TRUE")
                        {
                            if (Convert.ToString(str) == "Balance")
                            {
                                size3 = TextRenderer.MeasureText("المبلغ المتبقي ", printFontitem, proposedSize);
                                h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                                ev.Graphics.DrawString("المبلغ المتبقي ", printFontitem, Brushes.Black, (float)150, h - 70, new StringFormat());
                                y++;
                            }
                        }
                    }
                    n++;
                }
                if (y == 2000)
                {
                    y = 0;
                    ev.HasMorePages = true;
                    break;
                }
                this.arraycnt++;
            }
            // This is set on every path, so the check at the end always clears HasMorePages.
            cutsts = 1;
            // Column 15 lines print left-aligned at x 0, one per row; blank lines are skipped.
            strqry = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][15].ToString().Split(new char[]
            {
                '\n'
            });
            foreach (var text in strqry)
            {
                str = text;
                if (Convert.ToString(str) != "")
                {
                    Size size3 = TextRenderer.MeasureText(str, printFontitem, proposedSize);
                    h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(str, printFontitem, Brushes.Black, 0f, h - 70, new StringFormat());
                    y++;
                }
            }
            y++;
            int num11 = 0;
            // Column 16 is footer text, centred and split at 40 characters by the same rule as the
            // address lines in the header.
            str = PointofSale.PLL.Print.Billprint.dt_data.Rows[0][16].ToString().Replace("\r", "");
            strarr = str.Split(new char[]
            {
                '\n'
            });
            foreach (var text in strarr)
            {
                str = text;
                if (Convert.ToString(str) != "")
                {
                    if (text.Length > 40)
                    {
                        // l is taken from the full length, so the first part of a line over 40
                        // characters always starts at x 0.
                        num11 = 20 - text.Length / 2;
                        if (num11 < 0)
                        {
                            num11 = 0;
                        }
                        str = text.Substring(0, 40);
                        Size size3 = TextRenderer.MeasureText(str, printFontaddress, proposedSize);
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(str, printFontaddress, Brushes.Black, (float)(num11 * 7), h - 70, new StringFormat());
                        y++;
                        num11 = 0;
                        str = text.Substring(40, text.Length - 40);
                        num11 = 20 - str.Length / 2;
                        if (num11 < 0)
                        {
                            num11 = 0;
                        }
                        size3 = TextRenderer.MeasureText(str, printFontaddress, proposedSize);
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(str, printFontaddress, Brushes.Black, (float)(num11 * 7), h - 70, new StringFormat());
                        y++;
                    }
                    else
                    {
                        str = text;
                        num11 = 20 - text.Length / 2;
                        if (num11 < 0)
                        {
                            num11 = 0;
                        }
                        Size size3 = TextRenderer.MeasureText(str, printFontaddress, proposedSize);
                        h = topMargin + (float)y * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(str, printFontaddress, Brushes.Black, (float)(num11 * 7), h - 70, new StringFormat());
                        y++;
                    }
                }
            }
            // cutsts is 1 on every path, so HasMorePages ends false on every call, overriding any
            // page request made above.
            if (cutsts == 1)
            {
                ev.HasMorePages = false;
            }
        }
    }
}
