/*
 * Draws one page of a saved bill's receipt through System.Drawing printing, taking bill-level
 * values from row 0 of Print.Billprint.dt_data by fixed column position and line items from
 * Print.Billprint.dttrans. The page is built top-down in sections: an optional logo, a header,
 * separators and column headings, item rows, a totals block, a tax-code table when taxsts is
 * "TAX", a second totals block and footer text. Form fields shared with the rest of the class
 * carry state between calls. newwcnt moves from 0 to 1, 5 and 6 as sections finish, entry3, entry4
 * and entry5 gate the separators and headings, itemrowcnt and arraycnt are shared cursors, and
 * rtncount and billcount are filled by the header for later use. Every call ends with HasMorePages
 * set to false.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using System.IO;
using System.Resources;
using System.Drawing.Drawing2D;
using CrystalDecisions.Shared;
using CrystalDecisions.CrystalReports.Engine;
using System.Management;
namespace PointofSale.PLL
{
    #region WORKING START
    
    public partial class Home : Form
    {
    /// <summary>
    /// PrintPage handler for the receipt. Text rows are placed at topMargin plus itemcount times a
    /// font height, so the order of the itemcount++ steps decides the whole layout. The printoption
    /// grid of label and "TRUE" flag strings switches optional lines on, and entry [9,1] adds
    /// Arabic captions throughout.
    /// </summary>
    private void pd_PrintPagespay(object sender, PrintPageEventArgs ev)
    {
        // printitem and printformat become parallel lists of total labels and total values once
        // the totals section splits its strings. printcode, printrate and printtotamt hold the
        // tax-table columns. printam is reused for several newline-split texts.
        String[] printam;
        String[] printitem = new String[10];
        String[] printcode = new String[10];
        String[] printrate = new String[10];
        String[] printtotamt = new String[10];
        String[] printformat = new String[10];

        // Row cursor for the page. Each increment moves the next text down by one line height of
        // whichever font the section measures with.
        int itemcount = 0;
        int headerspace = 0;
        float j = 0;
        string name = null;
        string amt = "";
        linesPerPage = 6.768f;
        // Passed as the proposed size to every TextRenderer.MeasureText call in this method.
        Size sh = new Size(int.MaxValue, int.MinValue);
        // The logo is read on every call, so it appears at the top of each page the handler draws.
        SqlConnection cn = new SqlConnection(Login.dbcon);
        SqlCommand cmdgetimg = new SqlCommand("select logo from restoconfig", cn);
        SqlDataAdapter dagetimg = new SqlDataAdapter(cmdgetimg);
        DataSet dsgetimg = new DataSet();
        // Fill opens the closed connection itself and closes it again afterwards, so the
        // connection is never opened explicitly here.
        dagetimg.Fill(dsgetimg);
        if (dsgetimg.Tables[0].Rows.Count > 0)
        {
            // A DBNull logo converts to an empty string and is skipped. A stored byte array
            // converts to a non-empty type name and goes on to decoding.
            if (Convert.ToString(dsgetimg.Tables[0].Rows[0]["logo"]) != "")
            {
                MemoryStream ms = new MemoryStream((byte[])dsgetimg.Tables[0].Rows[0]["logo"]);
                long length = ms.Length;
                if (length > 0)
                {
                    Image bm_source = new Bitmap(ms);
                    Point p = new Point(20, 0);
                    Rectangle rct = ev.MarginBounds;
                    // The image is scaled into a fixed 240 by 120 box at (20, 0). Setting
                    // topMargin to 120 then pushes all text rows below it. Without a logo,
                    // topMargin keeps the value the field already holds.
                    rct.Height = 120;
                    rct.Width = 240;
                    rct.Y = 0;
                    rct.X = 20;
                    ev.Graphics.DrawImage(bm_source, rct);
                    topMargin = 120;
                }
            }
        }
        itemcount = 0;
        // The header prints only while newwcnt is 0. It is set to 1 at the end of this block, so a
        // later call skips the header.
        if (newwcnt == 0)
        {
            headerspace = 0;
            name = Print.Billprint.dt_data.Rows[0][0].ToString();
            if (name != "")
            {
                // Rough centring on a 24-character title line, using integer division. A
                // 10-character name gives 12 - 5 = 7 and is drawn at x = 70. Anything of 26
                // characters or more clamps to 0.
                headerspace = 12 - name.Length / 2;
                if (headerspace < 0)
                {
                    headerspace = 0;
                }
                // Names over 24 characters split into two lines. For a 30-character name the first
                // 24 characters go at x = 0, because the offset was computed from the full length
                // (12 - 15 clamps to 0). The remaining 6 are re-centred: 12 - 3 = 9, giving x =
                // 90.
                if (name.Length > 24)
                {
                    string v = name.Substring(0, 24);
                    Size s = TextRenderer.MeasureText(v, printFonthead, sh);
                    float yPos_ = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(v, printFonthead, Brushes.Black, headerspace * 10, yPos_, new StringFormat());
                    itemcount++;
                    headerspace = 12 - name.Substring(24, name.Length - (24)).Length / 2;
                    if (headerspace < 0)
                    {
                        headerspace = 0;
                    }
                    Size s1 = TextRenderer.MeasureText(name.Substring(24, name.Length - (24)), printFonthead, sh);
                    float yPos_2 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(name.Substring(24, name.Length - (24)), printFonthead, Brushes.Black, headerspace * 10, yPos_2, new StringFormat());
                    itemcount++;
                }
                else
                {
                    Size s = TextRenderer.MeasureText(name, printFonthead, sh);
                    float yPos_ = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(name, printFonthead, Brushes.Black, headerspace * 10, yPos_, new StringFormat());
                    itemcount++;
                }
            }
            // Column 1 holds the multi-line address. Removing \r first lets CRLF text split
            // cleanly on \n, and empty lines are skipped below.
            name = Print.Billprint.dt_data.Rows[0][1].ToString().Replace("\r", "");
            printam = name.Split('\n');
            foreach (string var in printam)
            {
                if (Convert.ToString(var) != "")
                {
                    // Address lines are centred on a 40-character width at 7 units per character.
                    // A 30-character line sits at (20 - 15) * 7 = 35. A 50-character line prints
                    // its first 40 characters at 0 and its last 10 at (20 - 5) * 7 = 105.
                    if (var.Length > 40)
                    {
                        headerspace = 20 - var.Length / 2;
                        if (headerspace < 0)
                        {
                            headerspace = 0;
                        }
                        name = var.Substring(0, 40);
                        Size s = TextRenderer.MeasureText(name, printFontaddress, sh);
                        float yPos_ = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(name, printFontaddress, Brushes.Black, headerspace * 7, yPos_, new StringFormat());
                        itemcount++;
                        headerspace = 0;
                        name = var.Substring(40, var.Length - 40);
                        headerspace = 20 - name.Length / 2;
                        if (headerspace < 0)
                        {
                            headerspace = 0;
                        }
                        Size s2 = TextRenderer.MeasureText(name, printFontaddress, sh);
                        float yPos_2 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(name, printFontaddress, Brushes.Black, headerspace * 7, yPos_2, new StringFormat());
                        itemcount++;
                    }
                    else
                    {
                        name = var;
                        headerspace = 20 - var.Length / 2;
                        if (headerspace < 0)
                        {
                            headerspace = 0;
                        }
                        Size s = TextRenderer.MeasureText(name, printFontaddress, sh);
                        float yPos_ = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(name, printFontaddress, Brushes.Black, headerspace * 7, yPos_, new StringFormat());
                        itemcount++;
                    }
                }
            }
            // Columns 2 and 22 are printed upper-cased, each on its own row, centred on a
            // 15-character width at 10 units per character. A 20-character value lands at x = 50.
            name = Print.Billprint.dt_data.Rows[0][2].ToString().ToUpper();
            headerspace = 15 - name.Length / 2;
            if (headerspace < 0)
            {
                headerspace = 0;
            }
            Size s3 = TextRenderer.MeasureText(name, printFontaddress, sh);
            float yPos_3 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(name, printFontaddress, Brushes.Black, headerspace * 10, yPos_3, new StringFormat());
            itemcount++;
            name = Print.Billprint.dt_data.Rows[0][22].ToString().ToUpper();
            headerspace = 15 - name.Length / 2;
            if (headerspace < 0)
            {
                headerspace = 0;
            }
            Size s4 = TextRenderer.MeasureText(name, printFontaddress, sh);
            float yPos_4 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(name, printFontaddress, Brushes.Black, headerspace * 10, yPos_4, new StringFormat());
            itemcount++;
            // The title is "TAX INVOICE" when taxsts is "TAX" and "INVOICE" otherwise.
            // printoption[9,1] set to "TRUE" adds the Arabic title on the next row.
            if (taxsts == "TAX")
            {
                Size s9 = TextRenderer.MeasureText("TAX INVOICE", printFonthead, sh);
                float yPos__ = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("TAX INVOICE", printFonthead, Brushes.Black, 80, yPos__, new StringFormat());
                itemcount++;
                if (printoption[9, 1].ToString().Trim() == "TRUE")
                {
                    Size s1 = TextRenderer.MeasureText("فاتورة الضريبة ", printFonthead, sh);
                    float yPos_1 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("فاتورة الضريبة ", printFonthead, Brushes.Black, 95, yPos_1, new StringFormat());
                    itemcount++;
                }
            }
            else
            {
                Size s9 = TextRenderer.MeasureText("INVOICE", printFonthead, sh);
                float yPos__ = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("INVOICE", printFonthead, Brushes.Black, 95, yPos__, new StringFormat());
                itemcount++;
                if (printoption[9, 1].ToString().Trim() == "TRUE")
                {
                    Size s1 = TextRenderer.MeasureText("فاتورة ", printFonthead, sh);
                    float yPos_1 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("فاتورة ", printFonthead, Brushes.Black, 110, yPos_1, new StringFormat());
                    itemcount++;
                }
            }
            Size s14 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, sh);
            float yPos4 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yPos4, new StringFormat());
            itemcount++;

            // Counts come from the form's dttrans, not Print.Billprint.dttrans. Negative Quantity1
            // rows are returns and positive ones are sales, while zero-quantity rows count in
            // neither. Both counts stay in fields and are read again near the end for the mixed
            // return line.
            rtncount = dttrans.AsEnumerable().Count(row => row.Field<decimal>("Quantity1") < 0);
            billcount = dttrans.AsEnumerable().Count(row => row.Field<decimal>("Quantity1") > 0);

            // A bill made only of returns shows "Return No" with column 27. Any other mix,
            // including one with no counted rows at all, shows "Bill No" with column 8.
            if (rtncount > 0 && billcount == 0)
            {
                Size s = TextRenderer.MeasureText("Return No ", printFonthead, sh);
                float yPos_ = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Return No ", printFonthead, Brushes.Black, leftMargin, yPos_, new StringFormat());
                name = Print.Billprint.dt_data.Rows[0][27].ToString();
                Size vchno = TextRenderer.MeasureText(name, printFonthead, sh);
                float y_ = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(name, printFonthead, Brushes.Black, 80, y_, new StringFormat());
                // When an original transaction id is set, itemcount is advanced first so "Against
                // No" sits under "Return No". The sno that dl.excScalar returns for that
                // transaction is printed as-is.
                if (returntransaction_id != 0)
                {
                    itemcount++;
                    qry = "select sno from tbl_salesdetails where transactionid='" + returntransaction_id + "'";
                    string agnstno = dl.excScalar(qry);
                    Size s1 = TextRenderer.MeasureText("Against No ", printFonthead, sh);
                    float yPos_1 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString("Against No ", printFonthead, Brushes.Black, leftMargin, yPos_1, new StringFormat());
                    Size vchno1 = TextRenderer.MeasureText(agnstno, printFonthead, sh);
                    float y_1 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(agnstno, printFonthead, Brushes.Black, 80, y_1, new StringFormat());
                }
            }
            else
            {
                Size s = TextRenderer.MeasureText("Bill No ", printFonthead, sh);
                float yPos_ = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Bill No ", printFonthead, Brushes.Black, leftMargin, yPos_, new StringFormat());
                name = Print.Billprint.dt_data.Rows[0][8].ToString();
                Size vchno = TextRenderer.MeasureText(name, printFonthead, sh);
                float y_ = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(name, printFonthead, Brushes.Black, 70, y_, new StringFormat());
            }
            // Date (column 3) shares the row of the bill or return number at x = 150 and 190.
            // After an "Against No" line it lands on that second row instead.
            Size ss = TextRenderer.MeasureText("Date ", printFonthead, sh);
            float yPos1 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Date ", printFontother, Brushes.Black, 150, yPos1, new StringFormat());
            name = Print.Billprint.dt_data.Rows[0][3].ToString();
            Size scc = TextRenderer.MeasureText(name, printFontother, sh);
            float y1 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(name, printFontother, Brushes.Black, 190, y1, new StringFormat());
            itemcount++;
            // jsk is the index of the printoption element being visited, l3 its row, and l2 how
            // many flagged fields have printed. l4 and l5 are the label and value x positions for
            // the current slot.
            int jsk = 0, l2 = 0, l3 = 0, l4 = 0, l5 = 80, l6 = 140, l7 = 190;
            amt = "";
            // foreach walks the two-dimensional printoption row by row: [0,0], [0,1], [1,0], [1,1]
            // and so on. Odd jsk values are therefore the column-1 flags of rows 0 to 4. These map
            // to dt_data columns 23, 4, 6, 24 and 7, and their label is printoption[l3,0].
            foreach (string v in printoption)
            {
                name = "";
                if (v.Trim() == "TRUE")
                {
                    // Flagged fields fill two slots per row: label at 0 and value at 70 on the
                    // left, label at 150 and value at 190 on the right. With rows 0, 2 and 3
                    // flagged, the first two share one row and the third starts the next.
                    if (l2 % 2 == 0)
                    {
                        l4 = 0;
                        l5 = 70;
                    }
                    else
                    {
                        l4 = 150;
                        l5 = 190;
                    }
                    if (jsk == 1)
                    {
                        name = Print.Billprint.dt_data.Rows[0][23].ToString();
                    }
                    else if (jsk == 3)
                    {
                        name = Print.Billprint.dt_data.Rows[0][4].ToString();
                    }
                    else if (jsk == 5)
                    {
                        name = Print.Billprint.dt_data.Rows[0][6].ToString();
                    }
                    else if (jsk == 7)
                    {
                        name = Print.Billprint.dt_data.Rows[0][24].ToString();
                    }
                    else if (jsk == 9)
                    {
                        name = Print.Billprint.dt_data.Rows[0][7].ToString();
                    }
                    amt = printoption[l3, 0];
                    Size ssrr = TextRenderer.MeasureText(amt, printFonthead, sh);
                    float yPos = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(amt, printFontother, Brushes.Black, l4, yPos, new StringFormat());
                    Size sss = TextRenderer.MeasureText(name, printFontother, sh);
                    float y = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(name, printFontother, Brushes.Black, l5, y, new StringFormat());
                    // The row advances only after a right-hand slot is filled.
                    if (l2 % 2 != 0)
                    {
                        itemcount++;
                    }
                    l2++;
                }
                jsk++;
                // l3 advances after every second element, so it always names the row of the
                // element about to be visited.
                if (jsk % 2 == 0)
                {
                    l3++;
                }
                // Only the first ten elements (rows 0 to 4) are considered. If an odd number of
                // fields printed, the last row holds only a left slot, so the cursor is advanced
                // here to move past it.
                if (jsk == 10)
                {
                    if (l2 % 2 != 0)
                    {
                        itemcount++;
                    }
                    break;
                }
            }
            // The customer line (column 5) appears only when printoption[5,1] is "TRUE". The VAT
            // number (column 26) appears whenever it is non-empty.
            if (printoption[5, 1].ToString().Trim() == "TRUE")
            {
                Size s7 = TextRenderer.MeasureText("Customer", printFonthead, sh);
                float yPos2 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("Customer", printFontother, Brushes.Black, leftMargin, yPos2, new StringFormat());
                Size sl = TextRenderer.MeasureText(Print.Billprint.dt_data.Rows[0][5].ToString(), printFontother, sh);
                float yPos = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(Print.Billprint.dt_data.Rows[0][5].ToString(), printFontother, Brushes.Black, 70, yPos, new StringFormat());
                itemcount++;
            }
            if (Convert.ToString(Print.Billprint.dt_data.Rows[0][26].ToString()) != ("") )
            {
                Size s7 = TextRenderer.MeasureText("VAT No", printFontother, sh);
                float yPos2 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("VAT No", printFontother, Brushes.Black, leftMargin, yPos2, new StringFormat());
                name = Print.Billprint.dt_data.Rows[0][26].ToString();
                Size sl1 = TextRenderer.MeasureText(name, printFontother, sh);
                float yPos11 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(name, printFontother, Brushes.Black, 70, yPos11, new StringFormat());
                itemcount++;
            }

            // Marks the header as printed so a later call skips it.
            newwcnt = 1;
        }
        // entry3, entry4 and entry5 are set to 1 only when itemcount reaches 2000. At that point
        // the cursor restarts at 0 and another page is requested.
        if (entry3 == 0)
        {
            Size s13 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, sh);
            float yPo1s6 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yPo1s6, new StringFormat());
            itemcount++;
            if (itemcount == 2000)
            {
                entry3 = 1;
                itemcount = 0;
                ev.HasMorePages = true;
            }
        }
        // Heading positions (0, 150, 190, 240) line up with the quantity, rate and amount columns
        // used by the default item layout.
        if (entry4 == 0)
        {
            Size s2 = TextRenderer.MeasureText("Item", printFontaddress, sh);
            float yPos1 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Item", printFontaddress, Brushes.Black, leftMargin, yPos1, new StringFormat());
            Size sl = TextRenderer.MeasureText("QTY", printFontaddress, sh);
            float yPosl = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("QTY", printFontaddress, Brushes.Black, 150, yPosl, new StringFormat());
            Size sm = TextRenderer.MeasureText("Rate", printFontaddress, sh);
            float yPosm = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Rate", printFontaddress, Brushes.Black, 190, yPosm, new StringFormat());
            Size sn = TextRenderer.MeasureText("AMT", printFontaddress, sh);
            float yPosn = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("AMT", printFontaddress, Brushes.Black, 240, yPosn, new StringFormat());
            itemcount++;
            if (printoption[9, 1].ToString().Trim() == "TRUE")
            {
                Size s5 = TextRenderer.MeasureText("اسم الصنف", printFontaddress, sh);
                float yPos5 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("اسم الصنف", printFontaddress, Brushes.Black, leftMargin, yPos5, new StringFormat());
                Size syyl = TextRenderer.MeasureText("الكمية", printFontaddress, sh);
                float yPosyl = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("الكمية", printFontaddress, Brushes.Black, 150, yPosyl, new StringFormat());
                Size sym = TextRenderer.MeasureText("السعر", printFontaddress, sh);
                float yPosym = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("السعر", printFontaddress, Brushes.Black, 190, yPosym, new StringFormat());
                Size syn = TextRenderer.MeasureText("المبلغ", printFontaddress, sh);
                float yPosyn = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("المبلغ", printFontaddress, Brushes.Black, 240, yPosyn, new StringFormat());
                itemcount++;
            }
            if (itemcount == 2000)
            {
                entry4 = 1;
                itemcount = 0;
                ev.HasMorePages = true;
            }
        }
        if (entry5 == 0)
        {
            // Unlike the two blocks above, this page check runs before its separator is drawn, so
            // the separator starts the new row position.
            if (itemcount == 2000)
            {
                entry5 = 1;
                itemcount = 0;
                ev.HasMorePages = true;
            }
            Size s14 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, sh);
            float yPos4 = topMargin + (itemcount * printFont.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yPos4 - 5, new StringFormat());
            itemcount++;
            // Opens the item section. newwcnt is set to 5 even when entry5 was already 1.
            newwcnt = 5;
        }
        // Running sum of the line amounts printed below. It becomes the "Total" figure when a
        // discount is shown.
        decimal tamt1 = 0;
        if (newwcnt == 5)
        {
            // Starts from the shared itemrowcnt, which grows by one per printed item and so holds
            // the index of the next unprinted line.
            for (int x = itemrowcnt; x < Print.Billprint.dttrans.Rows.Count; x++)
            {
                // A newprint.txt file beside the executable selects the two-row layout. The
                // description gets its own row, and column 23 prints on the next row with quantity
                // at 130. The file is checked again for each line.
                if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "newprint.txt")))
                {
                    string desc = Print.Billprint.dttrans.Rows[x][1].ToString();
                    string qty = Print.Billprint.dttrans.Rows[x][6].ToString();
                    string totamln = cls.decimals(Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][15].ToString()));
                    // The rate is the column-20 price plus column 12 as a percentage. For example
                    // 10.00 with 5 gives 10.00 + 10.00 * 5 / 100 = 10.50.
                    string rate3 = cls.decimals(Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][20].ToString()) + Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][20].ToString()) * Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][12].ToString()) / 100);
                    // When column 14 of the bill is above 0, the line amount is rebuilt as
                    // quantity times the computed rate. For example 2 * 10.50 = 21.00. Otherwise
                    // column 15 is used as stored.
                    if (Convert.ToDecimal(Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                    {
                        totamln = cls.decimals(Convert.ToDecimal(qty) * Convert.ToDecimal(rate3));
                    }
                    else
                    {
                        totamln = cls.decimals(Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][15].ToString()));

                    }
                    tamt1 += Convert.ToDecimal(totamln);
                    // Left-pads the quantity to three characters: "5" becomes "  5" and "12"
                    // becomes " 12". The padded text still parses as a decimal below, since
                    // leading spaces are allowed.
                    if (qty.Length == 1)
                    {
                        qty = "  " + qty;
                    }
                    if (qty.Length == 2)
                    {
                        qty = " " + qty;
                    }
                    Size s = TextRenderer.MeasureText(desc, printFontitemSSSS, sh);
                    // Item rows use the printFonthead line height and are shifted up 25 units,
                    // tightening the gap after the headings.
                    float yPos_ = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(desc, printFontitemSSSS, Brushes.Black, 0, yPos_ - 25, new StringFormat());
                    itemcount++;
                    Size sssss = TextRenderer.MeasureText(Print.Billprint.dttrans.Rows[x][23].ToString(), printFontitemSSSS, sh);
                    float yPosssss = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(Print.Billprint.dttrans.Rows[x][23].ToString(), printFontitemSSSS, Brushes.Black, 0, yPosssss - 25, new StringFormat());

                    Size sll = TextRenderer.MeasureText(qty, printFontother, sh);
                    float yPosll = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(qty, printFontother, Brushes.Black, 130, yPosll - 25, new StringFormat());
                    // A five-character figure such as "10.50" gains a leading space to match the
                    // width of "100.50", keeping the column right-aligned by eye.
                    if (rate3.Length == 5)
                    {
                        rate3 = " " + rate3;
                    }
                    Size slm = TextRenderer.MeasureText(rate3, printFontother, sh);
                    float yPoslm = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(rate3, printFontother, Brushes.Black, 180, yPoslm - 25, new StringFormat());
                    if (totamln.Length == 5)
                    {
                        totamln = " " + totamln;
                    }
                    Size slmn = TextRenderer.MeasureText(totamln, printFontother, sh);
                    float yPoslmn = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(totamln, printFontother, Brushes.Black, 230, yPoslmn - 25, new StringFormat());
                    itemcount++;
                    itemrowcnt++;
                }
                else
                {
                    string desc = Print.Billprint.dttrans.Rows[x][1].ToString();
                    string qty = Print.Billprint.dttrans.Rows[x][6].ToString();

                    string totamln = cls.decimals(Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][15].ToString()));

                    if (qty.Length == 1)
                    {
                        qty = "  " + qty;
                    }
                    if (qty.Length == 2)
                    {
                        qty = " " + qty;
                    }
                    string rate3 = "";
                    // With a bill discount box of 0 and a non-zero column 10, the rate is the
                    // stored amount divided by quantity, for example 21.00 / 2 = 10.50, and the
                    // stored amount is kept. Otherwise the price-plus-percentage rate is used and
                    // the amount is recomputed. A non-numeric discount box makes float.Parse
                    // throw, and a zero quantity makes the division throw.
                    if (float.Parse(txtbilldiscamnt.Text) == 0 && float.Parse(Print.Billprint.dttrans.Rows[x][10].ToString()) != 0)
                    {

                        rate3 = cls.decimals(Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][15].ToString()) / Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][6].ToString()));

                    }
                    else
                    {

                        rate3 = cls.decimals(Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][20].ToString()) + Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][20].ToString()) * Convert.ToDecimal(Print.Billprint.dttrans.Rows[x][12].ToString()) / 100);

                        totamln = cls.decimals(Convert.ToDecimal(qty) * Convert.ToDecimal(rate3));
                    }
                    tamt1 += Convert.ToDecimal(totamln);
                    // Descriptions over 22 characters show their first 22 characters on the item
                    // row. Continuation rows below hold the rest, starting at index 22, up to 21
                    // characters each (22 on the last). A description of exactly 22 characters
                    // prints whole on one row.
                    if (Print.Billprint.dttrans.Rows[x][1].ToString().Length > 22)
                    {
                        desc = Print.Billprint.dttrans.Rows[x][1].ToString().Substring(0, 22);
                    }
                    Size s = TextRenderer.MeasureText(desc, printFontitemSSSS, sh);
                    float yPos_ = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(desc, printFontitemSSSS, Brushes.Black, 0, yPos_ - 25, new StringFormat());

                    Size sll = TextRenderer.MeasureText(qty, printFontother, sh);
                    float yPosll = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(qty, printFontother, Brushes.Black, 150, yPosll - 25, new StringFormat());
                    if (rate3.Length == 5)
                    {
                        rate3 = " " + rate3;
                    }
                    Size slm = TextRenderer.MeasureText(rate3, printFontother, sh);
                    float yPoslm = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(rate3, printFontother, Brushes.Black, 180, yPoslm - 25, new StringFormat());
                    if (totamln.Length == 5)
                    {
                        totamln = " " + totamln;
                    }
                    Size slmn = TextRenderer.MeasureText(totamln, printFontother, sh);
                    float yPoslmn = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                    ev.Graphics.DrawString(totamln, printFontother, Brushes.Black, 230, yPoslmn - 25, new StringFormat());
                    itemcount++;
                    itemrowcnt++;
                    if (Print.Billprint.dttrans.Rows[x][1].ToString().Length > 22)
                    {
                        foreach (string part in cls.namecontinuation(Print.Billprint.dttrans.Rows[x][1].ToString()))
                        {
                            desc = part;
                            Size s1 = TextRenderer.MeasureText(desc, printFontitemSSSS, sh);
                            float yPos1 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString(desc, printFontitemSSSS, Brushes.Black, 0, yPos1 - 25, new StringFormat());
                            itemcount++;
                        }
                    }
                    // printoption[10,1] set to "TRUE" adds column 24 of the line on its own row
                    // beneath the item.
                    if (printoption[10, 1].ToString().Trim() == "TRUE")
                    {
                        desc = Print.Billprint.dttrans.Rows[x][24].ToString();
                        Size ssk = TextRenderer.MeasureText(desc, printFontother, sh);
                        float yPosk = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                        ev.Graphics.DrawString(desc, printFontother, Brushes.Black, 0, yPosk - 25, new StringFormat());
                        itemcount++;
                    }
                }
                // Reaching 2000 rows restarts the cursor, requests another page and leaves the
                // loop. itemrowcnt still points at the next line.
                if (itemcount == 2000)
                {
                    itemcount = 0;
                    ev.HasMorePages = true;
                    break;
                }
            }
            // Set once the loop exits, whether it finished or broke off.
            newwcnt = 6;
        }
        int itemrow1cnt = 0; int itemrowcnt2 = 0; int itemarraycnt = 0;
        string all, amntt, total = "";
        if (newwcnt == 6)
        {
            Size ss9 = TextRenderer.MeasureText("----------------------------------------------------", printFonthead, sh);
            float yP9os6 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, yP9os6 - 30, new StringFormat());
            // Two increments leave a blank row between the item separator and the totals.
            itemcount++;
            itemcount++;
            itemrow1cnt = 0;
            itemarraycnt = itemcount;
            // Labels and values are built as parallel newline-joined strings, so the same index in
            // both splits gives a matching pair. itemrowcnt2 is how many leading pairs print here,
            // before the tax table; the rest print after it. Column 17 supplies a label of its
            // own, and its value is column 12.
            if (taxsts == "TAX")
            {
                if (Convert.ToDecimal(Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                {
                    // With a discount under tax, seven pairs are built. The first five (Total
                    // through VAT Inclusive) print here, and the column-17 line and Balance follow
                    // the tax table.
                    all = "Total\nDiscount\nVAT Exclusive\nVAT(5%)\nVAT Inclusive\n" + Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                    total = cls.decimals(tamt1) + "\n" + Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "") + "\n" +
                        Print.Billprint.dt_data.Rows[0][9].ToString().Replace("\n", "") + "\n" + Print.Billprint.dt_data.Rows[0][10].ToString().Replace("\n", "") + "\n" +
                        Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + Print.Billprint.dt_data.Rows[0][13].ToString();
                    itemrowcnt2 = 5;
                }
                else
                {

                    all = "VAT Exclusive\nVAT(5%)\nVAT Inclusive\n" + Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                    // Without a discount, the VAT-exclusive figure is derived as column 11 minus
                    // column 10. For example 105.00 - 5.00 = 100.00.
                    total = cls.decimals(Convert.ToDecimal(Print.Billprint.dt_data.Rows[0][11].ToString()) - Convert.ToDecimal(Print.Billprint.dt_data.Rows[0][10].ToString())).Replace("\n", "") + "\n" +
                        Print.Billprint.dt_data.Rows[0][10].ToString().Replace("\n", "") + "\n" + Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + Print.Billprint.dt_data.Rows[0][13].ToString();

                    itemrowcnt2 = 3;
                }
            }
            else
            {
                if (Convert.ToDecimal(Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "")) > 0)
                {
                    // This branch writes column 9 less the discount back into row 0 of the shared
                    // dt_data. For example 100.00 - 10.00 stores "90.00". Column 9 is not printed
                    // in this branch.
                    Print.Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal(Print.Billprint.dt_data.Rows[0][9]) - Convert.ToDecimal(Print.Billprint.dt_data.Rows[0][14]));
                    all = "Total\nDiscount\nNet Amount\n" + Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                    total = cls.decimals(tamt1) + "\n" + Print.Billprint.dt_data.Rows[0][14].ToString().Replace("\n", "") + "\n" +
                        Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + Print.Billprint.dt_data.Rows[0][13].ToString();
                    // In both non-tax branches itemrowcnt2 equals the number of labels, so every
                    // total prints here and the later loop prints none.
                    itemrowcnt2 = 5;
                }
                else
                {
                    all = "Net Amount\n" + Print.Billprint.dt_data.Rows[0][17].ToString().Replace("\r", "") + "\nBalance";
                    total = Print.Billprint.dt_data.Rows[0][11].ToString().Replace("\n", "") + "\n" + Print.Billprint.dt_data.Rows[0][12].ToString().Replace("\r", "") + "\n" + Print.Billprint.dt_data.Rows[0][13].ToString();
                    itemrowcnt2 = 3;
                }
            }

            printitem = all.Split('\n');
            printformat = total.Split('\n');
            itemrowcnt = 0;
            foreach (string var in printitem)
            {
                // A pair prints only while the shared arraycnt equals itemrowcnt, which restarts
                // at 0 just above, and while fewer than itemrowcnt2 labels have been taken. An
                // empty label increments arraycnt but not itemrowcnt, so the two no longer match
                // and the rest of this block stops.
                if (arraycnt == itemrowcnt && itemrow1cnt < itemrowcnt2)
                {
                    if (Convert.ToString(var) != "")
                    {
                        Size s = TextRenderer.MeasureText(var, printFontitem, sh);
                        float yPos1 = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(var, printFontitem, Brushes.Black, 130, yPos1 - 45, new StringFormat());
                        // The value is taken by itemrow1cnt, the count of labels examined in
                        // range, so it matches the label's own index.
                        amntt = printformat[itemrow1cnt];
                        if (amntt.Length == 5)
                        {
                            amntt = " " + amntt;
                        }
                        Size s2 = TextRenderer.MeasureText(amntt, printFontitem, sh);
                        float yPos2 = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                        ev.Graphics.DrawString(amntt, printFontitem, Brushes.Black, 230, yPos2 - 45, new StringFormat());
                        itemarraycnt++;
                        itemrowcnt++;
                        itemcount++;
                    }
                    itemrow1cnt++;
                }
                if (itemcount == 2000)
                {
                    itemcount = 0;
                    ev.HasMorePages = true;
                    break;
                }
                arraycnt++;
            }
            cutsts = 1;
        }


        // The tax table depends only on taxsts, so it is drawn on any call that reaches here with
        // "TAX", not only when the totals section ran.
        if (taxsts == "TAX")
        {

            Size s22 = TextRenderer.MeasureText("Tax Code", printFontitem, sh);
            float yP22 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Tax Code", printFontitem, Brushes.Black, 0, yP22 - 45, new StringFormat());
            Size s22a = TextRenderer.MeasureText("Taxable Amount", printFontitem, sh);
            float yP22a = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Taxable Amt", printFontitem, Brushes.Black, 80, yP22a - 45, new StringFormat());
            Size s22b = TextRenderer.MeasureText("VAT Amt", printFontitem, sh);
            float yP22b = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("VAT Amt", printFontitem, Brushes.Black, 170, yP22b - 45, new StringFormat());
            Size s22c = TextRenderer.MeasureText("Net Amt", printFontitem, sh);
            float yP22c = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("Net Amt", printFontitem, Brushes.Black, 230, yP22c - 45, new StringFormat());
            itemcount++;
            if (printoption[9, 1].ToString().Trim() == "TRUE")
            {
                Size som5 = TextRenderer.MeasureText("الخاضع للضريبة ", printFontitem, sh);
                float yPosym5 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("الخاضع للضريبة ", printFontitem, Brushes.Black, 80, yPosym5 - 45, new StringFormat());
                Size sttm = TextRenderer.MeasureText("مبلغ", printFontitem, sh);
                float yttmb = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("مبلغ", printFontitem, Brushes.Black, 185, yttmb - 45, new StringFormat());
                Size sbmg = TextRenderer.MeasureText("الإجمالي", printFontitem, sh);
                float yPosbmg = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("الإجمالي", printFontitem, Brushes.Black, 235, yPosbmg - 45, new StringFormat());
                itemcount++;
                Size ssym5 = TextRenderer.MeasureText("المبلغ", printFontitem, sh);
                float yymyo5 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("المبلغ", printFontitem, Brushes.Black, 95, yymyo5 - 45, new StringFormat());
                Size attmye = TextRenderer.MeasureText("الضريبة", printFontitem, sh);
                float yPositte = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("الضريبة", printFontitem, Brushes.Black, 180, yPositte - 45, new StringFormat());
                Size sbmg5bmg = TextRenderer.MeasureText("الصافي", printFontitem, sh);
                float yPosbmgbmg = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString("الصافي", printFontitem, Brushes.Black, 240, yPosbmgbmg - 45, new StringFormat());
                itemcount++;
            }

            Size son = TextRenderer.MeasureText("-------------------------------------------------------------", printFontitem, sh);
            float yPosn = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
            ev.Graphics.DrawString("-------------------------------------------------------------", printFontitem, Brushes.Black, leftMargin, yPosn - 45, new StringFormat());
            itemcount++;
            // Columns 18 to 21 hold newline-separated lists, one tax code per line. They are read
            // in step with column 18, so the other three need at least as many lines or the
            // indexing below throws.
            printcode = Print.Billprint.dt_data.Rows[0][18].ToString().Split('\n');
            printformat = Print.Billprint.dt_data.Rows[0][19].ToString().Split('\n');
            printrate = Print.Billprint.dt_data.Rows[0][20].ToString().Split('\n');
            printtotamt = Print.Billprint.dt_data.Rows[0][21].ToString().Split('\n');

            // Reset so the shared counter can serve as the row index into the four tax lists.
            arraycnt = 0;
            foreach (string var in printcode)
            {
                Size s15 = TextRenderer.MeasureText(var, printFontitem, sh);
                float yPos15 = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                ev.Graphics.DrawString(var, printFontitem, Brushes.Black, 15, yPos15 - 48, new StringFormat());
                Size s16 = TextRenderer.MeasureText(printformat[arraycnt], printFontitem, sh);
                float yPos16 = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                ev.Graphics.DrawString(printformat[arraycnt], printFontitem, Brushes.Black, 100, yPos16 - 48, new StringFormat());
                Size s17 = TextRenderer.MeasureText(printrate[arraycnt], printFontitem, sh);
                float yPos17 = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                ev.Graphics.DrawString(printrate[arraycnt], printFontitem, Brushes.Black, 180, yPos17 - 48, new StringFormat());
                Size s18 = TextRenderer.MeasureText(printtotamt[arraycnt], printFontitem, sh);
                float yPos18 = topMargin + itemcount * printFonthead.GetHeight(ev.Graphics);
                ev.Graphics.DrawString(printtotamt[arraycnt], printFontitem, Brushes.Black, 240, yPos18 - 48, new StringFormat());
                itemcount++;

                arraycnt++;

            }
            Size s1sn = TextRenderer.MeasureText("-------------------------------------------------------------", printFontitem, sh);
            float yPo1sn = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
            // The closing rule uses the -70 offset shared by the rest of the receipt and does not
            // advance the cursor itself. The increment below does that.
            ev.Graphics.DrawString("-------------------------------------------------------------", printFontitem, Brushes.Black, leftMargin, yPo1sn - 70, new StringFormat());
        }
        itemcount++;
        // printformat was overwritten with column 19 in the tax table, so the total values are
        // split again. If the totals section did not run on this call, total is empty.
        printformat = total.Split('\n');
        itemrowcnt = 0;
        arraycnt = 0;
        itemrow1cnt = 0;
        foreach (string var in printitem)
        {
            // Prints only the pairs whose index is at least itemrowcnt2, the ones held back from
            // the first totals block. Under tax these are the column-17 line and Balance, at x =
            // 150.
            if (arraycnt > itemrowcnt2 - 1)
            {
                if (Convert.ToString(var) != "")
                {
                    Size s = TextRenderer.MeasureText(var, printFontitem, sh);
                    float yPos1 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(var, printFontitem, Brushes.Black, 150, yPos1 - 70, new StringFormat());
                    amntt = printformat[arraycnt];
                    if (amntt.Length == 5)
                    {
                        amntt = " " + amntt;
                    }
                    Size s2 = TextRenderer.MeasureText(amntt, printFontitem, sh);
                    float yPos2 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(amntt, printFontitem, Brushes.Black, 230, yPos2 - 70, new StringFormat());
                    itemarraycnt++;
                    itemrowcnt++;
                    itemcount++;
                    if (printoption[9, 1].ToString().Trim() == "TRUE")
                    {
                        // With Arabic captions on, the Balance line gets an Arabic caption on the
                        // row beneath.
                        if (Convert.ToString(var) == "Balance")
                        {
                            Size ss1 = TextRenderer.MeasureText("المبلغ المتبقي ", printFontitem, sh);
                            float yPos11 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                            ev.Graphics.DrawString("المبلغ المتبقي ", printFontitem, Brushes.Black, 150, yPos11 - 70, new StringFormat());
                            itemcount++;
                        }
                    }

                }
                itemrow1cnt++;
            }
            if (itemcount == 2000)
            {
                itemcount = 0;
                ev.HasMorePages = true;
                break;
            }
            arraycnt++;
        }

        // Uses the counts stored by the header. When the bill mixes returns and sales, one line
        // shows returnvchno and payreturnamnt formatted through cls.decimals.
        if (rtncount > 0 && billcount > 0)
        {
            name = "Retrn No : " + returnvchno + "        Amount : " + cls.decimals(Convert.ToDecimal(payreturnamnt));
            Size s = TextRenderer.MeasureText(name, printFontitem, sh);
            float yPos1 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
            ev.Graphics.DrawString(name, printFontitem, Brushes.Black, 0, yPos1 - 70, new StringFormat());
            itemcount++;
        }

        cutsts = 1;

        // Column 15 prints as flush-left lines, skipping empty ones.
        printam = Print.Billprint.dt_data.Rows[0][15].ToString().Split('\n');
        foreach (string var in printam)
        {
            if (Convert.ToString(var) != "")
            {
                Size s10 = TextRenderer.MeasureText(var, printFontitem, sh);
                float yPos10 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                ev.Graphics.DrawString(var, printFontitem, Brushes.Black, 0, yPos10 - 70, new StringFormat());
                itemcount++;
            }
        }
        itemcount++;
        headerspace = 0;
        // Column 16 is the closing text, centred line by line with the same 40-character rule as
        // the address at the top.
        name = Print.Billprint.dt_data.Rows[0][16].ToString().Replace("\r", "");
        string[] printadd = name.Split('\n');
        foreach (string var in printadd)
        {
            if (Convert.ToString(var) != "")
            {
                if (var.Length > 40)
                {
                    headerspace = 20 - var.Length / 2;
                    if (headerspace < 0)
                    {
                        headerspace = 0;
                    }
                    name = var.Substring(0, 40);
                    Size s = TextRenderer.MeasureText(name, printFontaddress, sh);
                    float yPos_ = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(name, printFontaddress, Brushes.Black, headerspace * 7, yPos_ - 70, new StringFormat());
                    itemcount++;
                    headerspace = 0;
                    name = var.Substring(40, var.Length - 40);
                    headerspace = 20 - name.Length / 2;
                    if (headerspace < 0)
                    {
                        headerspace = 0;
                    }
                    Size s2 = TextRenderer.MeasureText(name, printFontaddress, sh);
                    float yPos_2 = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(name, printFontaddress, Brushes.Black, headerspace * 7, yPos_2 - 70, new StringFormat());
                    itemcount++;
                }
                else
                {
                    name = var;
                    headerspace = 20 - var.Length / 2;
                    if (headerspace < 0)
                    {
                        headerspace = 0;
                    }
                    Size s = TextRenderer.MeasureText(name, printFontaddress, sh);
                    float yPos_ = topMargin + (itemcount * printFonthead.GetHeight(ev.Graphics));
                    ev.Graphics.DrawString(name, printFontaddress, Brushes.Black, headerspace * 7, yPos_ - 70, new StringFormat());
                    itemcount++;
                }
            }
        }
        // cutsts is set to 1 just above, so this always clears HasMorePages and the print job ends
        // with this page.
        if (cutsts == 1)
        {
            ev.HasMorePages = false;
        }
    }
   
    }
    #endregion WORKING END
}
