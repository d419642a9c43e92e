/*
 * Builds the sales summaries shown on this report form and prints a single-page day-end summary.
 * pd_PrintPages draws the day-end page from two tables on Print.Dayend: dt_data supplies the
 * header fields and dt_reports the body rows. Category, itemwise and Subcategory each rebuild the
 * form's shared dt_reports table with their own columns, fill it from queries over the picked date
 * range, add the amounts into total, bind it to Gridreport and show the total in txtamnt. Their
 * click handlers then set printsts to 2, 1 or 7. When Home.tmplocation is not 1, the queries are
 * restricted to Home.location. The day-end grid loads DAYEND rows for one date, remembers the
 * clicked row and prints that row's day id.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using PointofSale.DAL;
using PointofSale.PLL.Print;

namespace PointofSale.PLL
{
	public partial class AlltransactionReport : Form
	{
		/// <summary>
		/// Every line's y position is topMargin + num * printFont height, so each num++ moves down
		/// one printFont line even when the text uses another font. The method never sets
		/// ev.HasMorePages, so all rows are drawn on one page however many dt_reports holds.
		/// </summary>
		private void pd_PrintPages(object sender, PrintPageEventArgs ev)
		{
			string[] array = new string[2];
			string[] array2 = new string[10];
			string[] array3 = new string[10];
			string[] array4 = new string[10];
			string[] array5 = new string[10];
			string[] array6 = new string[10];
			int num = 0;
			float num2 = 0f;
			string text = null;
			string text2 = "";
			// linesPerPage is the margin height divided by one printFontaddress line, e.g. 1000 /
			// 20 = 50.
			linesPerPage = (float)ev.MarginBounds.Height / printFontaddress.GetHeight(ev.Graphics);
			Size proposedSize = new Size(2147483647, -2147483648);
			num = 0;
			// Column 0 of the first dt_data row is the heading. It is centred on a 24-cell line of
			// 10-pixel cells: a 10-character heading gives 12 - 5 = 7, drawn at x = 70. Anything
			// over 25 characters goes negative and is clamped to 0.
			text2 = Print.Dayend.dt_data.Rows[0][0].ToString();
			int num3 = 12 - text2.Length / 2;
			if (num3 < 0)
			{
				num3 = 0;
			}
			TextRenderer.MeasureText(text2, printFonthead, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString(text2, printFonthead, Brushes.Black, (float)(num3 * 10), num2, new StringFormat());
			num++;
			// The "\r" characters are removed first, so splitting on "\n" yields clean lines for
			// both CRLF and LF text. Blank lines are skipped below and take no vertical space.
			text2 = Print.Dayend.dt_data.Rows[0][1].ToString().Replace("\r", "");
			array = text2.Split('\n');
			string[] array7 = array;
			foreach (string text3 in array7)
			{
				if (Convert.ToString(text3) != "")
				{
					// Lines longer than 30 characters are printed as two rows: the first 30
					// characters, then the rest. Each row is centred on a 15-cell line.
					if (text3.Length > 30)
					{
						// Here text3 has more than 30 characters, so 15 - Length/2 is at most 0.
						// The first segment therefore always starts at x = 0.
						num3 = 15 - text3.Length / 2;
						if (num3 < 0)
						{
							num3 = 0;
						}
						text2 = text3.Substring(0, 30);
						TextRenderer.MeasureText(text2, printFontaddress, proposedSize);
						num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
						ev.Graphics.DrawString(text2, printFontaddress, Brushes.Black, (float)(num3 * 10), num2, new StringFormat());
						num++;
						num3 = 0;
						// The remainder is not split again. A 70-character line leaves 40
						// characters, 15 - 20 is clamped to 0, and they print from x = 0.
						text2 = text3.Substring(30, text3.Length - 30);
						num3 = 15 - text2.Length / 2;
						if (num3 < 0)
						{
							num3 = 0;
						}
						TextRenderer.MeasureText(text2, printFontaddress, proposedSize);
						num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
						ev.Graphics.DrawString(text2, printFontaddress, Brushes.Black, (float)(num3 * 10), num2, new StringFormat());
						num++;
					}
					else
					{
						// A 20-character line gives 15 - 10 = 5 and is drawn at x = 50.
						text2 = text3;
						num3 = 15 - text3.Length / 2;
						if (num3 < 0)
						{
							num3 = 0;
						}
						TextRenderer.MeasureText(text2, printFontaddress, proposedSize);
						num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
						ev.Graphics.DrawString(text2, printFontaddress, Brushes.Black, (float)(num3 * 10), num2, new StringFormat());
						num++;
					}
				}
			}
			// Column 2 is drawn at a fixed x of 70 in printFonthead rather than centred.
			text2 = Print.Dayend.dt_data.Rows[0][2].ToString().Replace("\r", "");
			TextRenderer.MeasureText(text2, printFontaddress, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString(text2, printFonthead, Brushes.Black, 70f, num2, new StringFormat());
			num++;
			TextRenderer.MeasureText("----------------------------------------------------", printFonthead, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, num2, new StringFormat());
			num++;
			// Each label and its value share a row: the label goes at leftMargin and the value at
			// x = 90, and num only advances after the value. These rows read dt_data columns 4 to
			// 8 in order; column 3 is not printed.
			TextRenderer.MeasureText("Start Date ", printFontother, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString("Start Date ", printFontother, Brushes.Black, leftMargin, num2, new StringFormat());
			text2 = Print.Dayend.dt_data.Rows[0][4].ToString();
			TextRenderer.MeasureText(text2, printFontother, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString(text2, printFontother, Brushes.Black, 90f, num2, new StringFormat());
			num++;
			TextRenderer.MeasureText("Start Time ", printFontother, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString("Start Time ", printFontother, Brushes.Black, leftMargin, num2, new StringFormat());
			text2 = Print.Dayend.dt_data.Rows[0][5].ToString();
			TextRenderer.MeasureText(text2, printFontother, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString(text2, printFontother, Brushes.Black, 90f, num2, new StringFormat());
			num++;
			TextRenderer.MeasureText("End Date ", printFontother, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString("End Date ", printFontother, Brushes.Black, leftMargin, num2, new StringFormat());
			text2 = Print.Dayend.dt_data.Rows[0][6].ToString();
			TextRenderer.MeasureText(text2, printFontother, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString(text2, printFontother, Brushes.Black, 90f, num2, new StringFormat());
			num++;
			TextRenderer.MeasureText("End Time ", printFontother, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString("End Time ", printFontother, Brushes.Black, leftMargin, num2, new StringFormat());
			text2 = Print.Dayend.dt_data.Rows[0][7].ToString();
			TextRenderer.MeasureText(text2, printFontother, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString(text2, printFontother, Brushes.Black, 90f, num2, new StringFormat());
			num++;
			TextRenderer.MeasureText("User ", printFontother, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString("User ", printFontother, Brushes.Black, leftMargin, num2, new StringFormat());
			text2 = Print.Dayend.dt_data.Rows[0][8].ToString();
			TextRenderer.MeasureText(text2, printFontother, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString(text2, printFontother, Brushes.Black, 90f, num2, new StringFormat());
			num++;
			TextRenderer.MeasureText("Particulars                              Amount ", printFonthead, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString("Particulars                              Amount", printFonthead, Brushes.Black, leftMargin, num2, new StringFormat());
			num++;
			TextRenderer.MeasureText("----------------------------------------------------", printFonthead, proposedSize);
			num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
			ev.Graphics.DrawString("----------------------------------------------------", printFonthead, Brushes.Black, leftMargin, num2, new StringFormat());
			num++;
			// A row whose second column is exactly "X" is a section heading. It gets a blank line
			// before it, the heading text, then a divider, and `continue` skips the amount
			// drawing.
			for (int j = 0; j < Print.Dayend.dt_reports.Rows.Count; j++)
			{
				if (Print.Dayend.dt_reports.Rows[j][1].ToString() == "X")
				{
					num++;
					text2 = Print.Dayend.dt_reports.Rows[j][0].ToString();
					TextRenderer.MeasureText(text2, printFonthead, proposedSize);
					num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
					ev.Graphics.DrawString(text2, printFonthead, Brushes.Black, leftMargin, num2, new StringFormat());
					num++;
					text2 = "----------------------------------------------------";
					TextRenderer.MeasureText(text2, printFonthead, proposedSize);
					num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
					ev.Graphics.DrawString(text2, printFonthead, Brushes.Black, leftMargin, num2, new StringFormat());
					num++;
					continue;
				}
				// These exact, case-sensitive names mark summary rows, which are printed in
				// printFonthead. Every other row uses printFontother. In both cases the amount
				// goes at x = 220 on the same line as the name.
				if (Print.Dayend.dt_reports.Rows[j][0].ToString() == "Total" || Print.Dayend.dt_reports.Rows[j][0].ToString() == "Total Sale" || Print.Dayend.dt_reports.Rows[j][0].ToString() == "Grand Total" || Print.Dayend.dt_reports.Rows[j][0].ToString() == "Cash in Hand" || Print.Dayend.dt_reports.Rows[j][0].ToString() == "Opening Cash" || Print.Dayend.dt_reports.Rows[j][0].ToString() == "Cash Balance" || Print.Dayend.dt_reports.Rows[j][0].ToString() == "Closing Balance" || Print.Dayend.dt_reports.Rows[j][0].ToString() == "Difference")
				{
					text2 = Print.Dayend.dt_reports.Rows[j][0].ToString();
					TextRenderer.MeasureText(text2, printFonthead, proposedSize);
					num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
					ev.Graphics.DrawString(text2, printFonthead, Brushes.Black, leftMargin, num2, new StringFormat());
					text2 = Print.Dayend.dt_reports.Rows[j][1].ToString();
					TextRenderer.MeasureText(text2, printFonthead, proposedSize);
					num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
					ev.Graphics.DrawString(text2, printFonthead, Brushes.Black, 220f, num2, new StringFormat());
					num++;
				}
				else
				{
					text2 = Print.Dayend.dt_reports.Rows[j][0].ToString();
					TextRenderer.MeasureText(text2, printFontother, proposedSize);
					num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
					ev.Graphics.DrawString(text2, printFontother, Brushes.Black, leftMargin, num2, new StringFormat());
					text2 = Print.Dayend.dt_reports.Rows[j][1].ToString();
					TextRenderer.MeasureText(text2, printFontother, proposedSize);
					num2 = topMargin + (float)num * printFont.GetHeight(ev.Graphics);
					ev.Graphics.DrawString(text2, printFontother, Brushes.Black, 220f, num2, new StringFormat());
					num++;
				}
			}
		}

		private void button2_Click(object sender, EventArgs e)
		{
			panel2.Visible = false;
		}

		private void button3_Click(object sender, EventArgs e)
		{
			// Printing happens only after a row has been selected. The day id is read from the
			// data row bound to the grid's current row, so the grid's sort order does not matter.
			if (selectedrow > -1 && daygridview.CurrentRow != null && daygridview.CurrentRow.DataBoundItem is DataRowView)
			{
				// Column 0 of the bound row is taken as the day id. It is stored in the dayid
				// field before printdayend runs. A value that is not an integer makes
				// Convert.ToInt32 throw.
				dayid = Convert.ToInt32(((DataRowView)daygridview.CurrentRow.DataBoundItem).Row[0].ToString());
				printdayend();
			}
		}

		private void daygridview_CellClick(object sender, DataGridViewCellEventArgs e)
		{
			// Header clicks report RowIndex -1 and are ignored, so the previous selection stays in
			// place.
			if (e.RowIndex > -1)
			{
				selectedrow = e.RowIndex;
			}
		}

		private void button4_Click(object sender, EventArgs e)
		{
			// The date from the picker spans the whole day, 00:00:00 to 23:59:59 on STARTDATE,
			// written as MM/dd/yyyy text inside the query.
			qry = "select * from DAYEND where STARTDATE between '" + dayenddatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00' and '" + dayenddatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59'";
			dayend1 = dl.dts(qry);
			// The grid is about to be rebound, so the old row index no longer applies. Resetting
			// to -1 makes button3 do nothing until a new cell is clicked.
			selectedrow = -1;
			daygridview.DataSource = dayend1;
		}

		private void chbdayend_CheckedChanged(object sender, EventArgs e)
		{
			// dayids is called each time the box becomes checked, not only the first time.
			if (chbdayend.Checked)
			{
				cmbdayid.Visible = true;
				dayids();
			}
			else
			{
				cmbdayid.Visible = false;
			}
		}

		private void btncategory_Click(object sender, EventArgs e)
		{
			panelcreditors.Visible = false;
			Category();
			// printsts is set only after Category returns. If the report throws, printsts keeps
			// the value from the previous report.
			printsts = 2;
		}

		private void Category()
		{
			txtheader.Text = "Category Wise Sales Report ";
			// dt_reports is shared by every report and each report has a different shape. Both
			// columns and rows are cleared before the new columns are added, or the old layout
			// would remain.
			dt_reports.Columns.Clear();
			dt_reports.Rows.Clear();
			dt_reports.Columns.Add("Category", typeof(string));
			dt_reports.Columns.Add("Qty", typeof(string));
			dt_reports.Columns.Add("Amount", typeof(string));
			Gridreport.DataSource = dt_reports;
			Gridreport.Refresh();
			// fromdate and todate cover whole days, from the start of the first picked day to the
			// last second of the second.
			fromdate = fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00";
			todate = todatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59";
			decimal d = default(decimal);
			total = default(decimal);
			// Sales are grouped by category name and only counted where the matching sales detail
			// has an empty cancel_flg. The category table is left-joined, so items without a
			// category are gathered under a null name, which shows as an empty string.
			qry = ((Home.tmplocation != 1) ? ("SELECT  distinct ic.name,sum(cast(sm.qty as float)) AS TotalQty,sum(cast(sm.netamount as float)) AS Amount FROM Tbl_salemaster AS sm JOIN TBL_ITEM_MASTER AS I ON sm.item_id=i.Id left join ITEM_CATEGORY as ic on ic.id=i.category join tbl_salesdetails as sd on sm.Transactionid=sd.Transactionid where (sm.invoice_date between '" + fromdate + "' and '" + todate + "') and sd.cancel_flg='' and sm.location='" + Home.location + "'  group by ic.name") : ("SELECT  distinct ic.name,sum(cast(sm.qty as float)) AS TotalQty,sum(cast(sm.netamount as float)) AS Amount FROM Tbl_salemaster AS sm JOIN TBL_ITEM_MASTER AS I ON sm.item_id=i.Id left join ITEM_CATEGORY as ic on ic.id=i.category join tbl_salesdetails as sd on sm.Transactionid=sd.Transactionid where (sm.invoice_date between '" + fromdate + "' and '" + todate + "') and sd.cancel_flg=''  group by ic.name"));
			dt = dl.dts(qry);
			for (int i = 0; i < dt.Rows.Count; i++)
			{
				dt_reports.Rows.Add();
				dt_reports.Rows[i][0] = dt.Rows[i][0].ToString();
				dt_reports.Rows[i][1] = Convert.ToDecimal(dt.Rows[i][1].ToString());
				// total adds the raw Amount value from the query result, not the text returned by
				// cls.decimals, so display formatting does not feed into the sum.
				dt_reports.Rows[i][2] = cls.decimals(Convert.ToDecimal(dt.Rows[i][2].ToString()));
				total += Convert.ToDecimal(dt.Rows[i][2]);
			}
			Gridreport.DataSource = dt_reports;
			Gridreport.ColumnHeadersVisible = true;
			Gridreport.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			Gridreport.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
			Gridreport.Columns[2].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
			// Sorting is switched off so the grid keeps the order the rows were built in.
			foreach (DataGridViewColumn column in Gridreport.Columns)
			{
				column.SortMode = DataGridViewColumnSortMode.NotSortable;
			}
			txtamnt.Text = cls.decimals(total);
			label12.Visible = true;
			txtamnt.Visible = true;
		}

		private void btnitem_Click(object sender, EventArgs e)
		{
			panelcreditors.Visible = false;
			itemwise();
			printsts = 1;
		}

		/// <summary>
		/// Works in two stages. It first collects the distinct item ids sold in the range, then
		/// runs one grouped query per item by name, code and unit. An item sold in several units
		/// therefore produces several rows.
		/// </summary>
		private void itemwise()
		{
			txtheader.Text = "ITEM WISE SALES REPORT";
			dt_reports.Columns.Clear();
			dt_reports.Rows.Clear();
			dt_reports.Columns.Add("SlNo", typeof(string));
			dt_reports.Columns.Add("Item", typeof(string));
			dt_reports.Columns.Add("Code", typeof(string));
			dt_reports.Columns.Add("Qty", typeof(string));
			dt_reports.Columns.Add("Unit", typeof(string));
			dt_reports.Columns.Add("Amount", typeof(string));
			Gridreport.Refresh();
			fromdate = fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00";
			todate = todatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59";
			int num = 0;
			decimal d = default(decimal);
			total = default(decimal);
			qry = ((Home.tmplocation != 1) ? ("SELECT distinct  sm.item_id from  Tbl_salemaster as sm join tbl_salesdetails as sd on sm.Transactionid=sd.Transactionid where   (sm.invoice_date between '" + fromdate + "' and '" + todate + "') and sm.location='" + Home.location + "' and sd.cancel_flg=''") : ("SELECT distinct  sm.item_id from  Tbl_salemaster as sm join tbl_salesdetails as sd on sm.Transactionid=sd.Transactionid where   (sm.invoice_date between '" + fromdate + "' and '" + todate + "') and sd.cancel_flg=''"));
			dt_item = dl.dts(qry);
			for (int i = 0; i < dt_item.Rows.Count; i++)
			{
				qry = ((Home.tmplocation != 1) ? ("SELECT I.Name,I.code, SUM(CAST(sm.qty AS FLOAT)) as qty,un.unitSymbol as Unit,SUM(CAST(sm.netamount AS FLOAT)) as Amount FROM Tbl_salemaster AS sm JOIN TBL_ITEM_MASTER AS I ON sm.item_id=I.Id  join tbl_unit as un on un.UnitId =sm.unit join tbl_salesdetails as sd on sm.Transactionid=sd.Transactionid   where i.id='" + dt_item.Rows[i][0] + "' and (sm.invoice_date between '" + fromdate + "' and '" + todate + "')and sd.cancel_flg='' and sd.location='" + Home.location + "'  group by   I.Name,I.code,un.unitSymbol") : ("SELECT I.Name,I.code, SUM(CAST(sm.qty AS FLOAT)) as qty,un.unitSymbol as Unit,SUM(CAST(sm.netamount AS FLOAT)) as Amount FROM Tbl_salemaster AS sm JOIN TBL_ITEM_MASTER AS I ON sm.item_id=I.Id  join tbl_unit as un on un.UnitId =sm.unit join tbl_salesdetails as sd on sm.Transactionid=sd.Transactionid   where i.id='" + dt_item.Rows[i][0] + "' and (sm.invoice_date between '" + fromdate + "' and '" + todate + "')and sd.cancel_flg=''  group by   I.Name,I.code,un.unitSymbol"));
				dt = dl.dts(qry);
				for (int j = 0; j < dt.Rows.Count; j++)
				{
					// num is read from the current row count, so it indexes the row added next.
					// The num++ at the end of the loop is overwritten on the next pass.
					num = dt_reports.Rows.Count;
					dt_reports.Rows.Add();
					// SlNo is the item's position in dt_item plus one, so rows for the same item
					// share a number. For example, the third item sold in both "kg" and "pcs"
					// gives two rows numbered 3.
					dt_reports.Rows[num][0] = i + 1;
					dt_reports.Rows[num][1] = dt.Rows[j][0].ToString();
					dt_reports.Rows[num][2] = dt.Rows[j][1].ToString();
					dt_reports.Rows[num][3] = cls.decimals(Convert.ToDecimal(dt.Rows[j][2].ToString()));
					dt_reports.Rows[num][4] = dt.Rows[j][3].ToString();
					dt_reports.Rows[num][5] = cls.decimals(Convert.ToDecimal(dt.Rows[j][4].ToString()));
					// decimal.Parse reads the amount's text form using the current culture's
					// number format.
					total += decimal.Parse(dt.Rows[j][4].ToString());
					num++;
				}
			}
			Gridreport.DataSource = dt_reports;
			// The font, alignment and widths below are set by column index, so they depend on the
			// column order added above.
			Gridreport.DefaultCellStyle.Font = new Font("Arial", 8f);
			Gridreport.ColumnHeadersVisible = true;
			Gridreport.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			Gridreport.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			Gridreport.Columns[4].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			Gridreport.Columns[2].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			Gridreport.Columns[3].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
			Gridreport.Columns[5].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
			Gridreport.Columns[0].Width = 40;
			Gridreport.Columns[3].Width = 70;
			Gridreport.Columns[2].Width = 80;
			Gridreport.Columns[1].Width = 160;
			Gridreport.Columns[4].Width = 70;
			Gridreport.Columns[5].Width = 80;
			foreach (DataGridViewColumn column in Gridreport.Columns)
			{
				column.SortMode = DataGridViewColumnSortMode.NotSortable;
			}
			txtamnt.Text = cls.decimals(total);
			label12.Visible = true;
			txtamnt.Visible = true;
		}

		private void btnsubcategory_Click(object sender, EventArgs e)
		{
			panelcreditors.Visible = false;
			Subcategory();
			printsts = 7;
		}

		/// <summary>
		/// For each category, if any of its subcategories had sales, the layout is: a row with the
		/// category name in column 0, a blank spacer row, one row per subcategory with name,
		/// quantity and amount, then a divider row.
		/// </summary>
		private void Subcategory()
		{
			txtheader.Text = "SubCategory Wise Sales Report ";
			dt_reports.Columns.Clear();
			dt_reports.Rows.Clear();
			dt_reports.Columns.Add("Category", typeof(string));
			dt_reports.Columns.Add("Sub Category", typeof(string));
			dt_reports.Columns.Add("Qty", typeof(string));
			dt_reports.Columns.Add("Amount", typeof(string));
			Gridreport.DataSource = dt_reports;
			Gridreport.Refresh();
			fromdate = fromdatepicker.Value.ToString("MM/dd/yyyy") + " 00:00:00";
			todate = todatepicker.Value.ToString("MM/dd/yyyy") + " 23:59:59";
			decimal d = default(decimal);
			total = default(decimal);
			// Categories are read with id and name. The row with id 1 is left out of the loop.
			qry = "select id,name from ITEM_CATEGORY where id<>1";
			dt_cat = dl.dts(qry);
			for (int i = 0; i < dt_cat.Rows.Count; i++)
			{
				// Subcategories belong to the current category when subcat.Under equals its id.
				// Cancelled sales details are excluded as in the other reports.
				qry = ((Home.tmplocation != 1) ? ("select distinct cat.Name,subcat.Name,sum(cast(sm.qty as float)) AS Qty,sum(cast(sm.netamount as float)) AS Amount  from Tbl_salemaster as sm join tbl_item_master as im on sm.item_id=im.Id  left join item_category as cat on im.category=cat.Id left join tbl_item_sub_cat subcat on im.sub_category=subcat.Id join tbl_salesdetails as sd on sm.Transactionid=sd.Transactionid  where subcat.Under='" + dt_cat.Rows[i][0] + "'and sd.cancel_flg='' and (sm.invoice_date between '" + fromdate + "' and '" + todate + "') and sd.location='" + Home.location + "' group by  cat.Name,subcat.Name order by cat.Name ") : ("select distinct cat.Name,subcat.Name,sum(cast(sm.qty as float)) AS Qty,sum(cast(sm.netamount as float)) AS Amount  from Tbl_salemaster as sm join tbl_item_master as im on sm.item_id=im.Id  left join item_category as cat on im.category=cat.Id left join tbl_item_sub_cat subcat on im.sub_category=subcat.Id join tbl_salesdetails as sd on sm.Transactionid=sd.Transactionid  where subcat.Under='" + dt_cat.Rows[i][0] + "'and sd.cancel_flg='' and (sm.invoice_date between '" + fromdate + "' and '" + todate + "') group by  cat.Name,subcat.Name order by cat.Name "));
				dt = dl.dts(qry);
				if (dt.Rows.Count > 0)
				{
					// cnt is the index of the category heading row. The second Rows.Add leaves the
					// spacer row empty.
					cnt = dt_reports.Rows.Count;
					dt_reports.Rows.Add();
					dt_reports.Rows[cnt][0] = dt_cat.Rows[i][1].ToString();
					dt_reports.Rows.Add();
				}
				for (int j = 0; j < dt.Rows.Count; j++)
				{
					// cnt2 points at the row just added. After the loop it equals the row count.
					// Trace: heading row 0, spacer row 1, subcategories at rows 2 and 3, so cnt2
					// ends at 4, and the divider added below becomes row 4.
					cnt2 = dt_reports.Rows.Count;
					dt_reports.Rows.Add();
					dt_reports.Rows[cnt2][1] = dt.Rows[j][1].ToString();
					dt_reports.Rows[cnt2][2] = cls.decimals(Convert.ToDecimal(dt.Rows[j][2].ToString()));
					dt_reports.Rows[cnt2][3] = cls.decimals(Convert.ToDecimal(dt.Rows[j][3].ToString()));
					total += Convert.ToDecimal(dt.Rows[j][3]);
					cnt2++;
				}
				// The test checks the whole table, not this category's rows, so once any row
				// exists the divider step runs for every later category. The divider fills columns
				// 0 to 2 and leaves Amount blank.
				if (dt_reports.Rows.Count > 0)
				{
					dt_reports.Rows.Add();
					dt_reports.Rows[cnt2][0] = "-------------";
					dt_reports.Rows[cnt2][1] = "-------------";
					dt_reports.Rows[cnt2][2] = "-------------";
				}
				cnt++;
			}
			Gridreport.DataSource = dt_reports;
			Gridreport.ColumnHeadersVisible = true;
			Gridreport.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			Gridreport.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			// The category column is drawn larger (10 pt bold) than the subcategory, quantity and
			// amount columns (8 pt bold), so headings stand out.
			Gridreport.Columns[0].DefaultCellStyle.Font = new Font("Arial", 10f, FontStyle.Bold);
			Gridreport.Columns[1].DefaultCellStyle.Font = new Font("Arial", 8f, FontStyle.Bold);
			Gridreport.Columns[2].DefaultCellStyle.Font = new Font("Arial", 8f, FontStyle.Bold);
			Gridreport.Columns[3].DefaultCellStyle.Font = new Font("Arial", 8f, FontStyle.Bold);
			foreach (DataGridViewColumn column in Gridreport.Columns)
			{
				column.SortMode = DataGridViewColumnSortMode.NotSortable;
			}
			txtamnt.Text = cls.decimals(total);
			label12.Visible = true;
			txtamnt.Visible = true;
		}

		private void btnprints_Click(object sender, EventArgs e)
		{
			// The print button itself only calls unitprint.
			unitprint();
		}

		private void printcreditors()
		{
		}
	}
}
