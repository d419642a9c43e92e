/*
 * Checks bill printing against a real database. Bill data is staged in Billprint's static tables,
 * and the print is diverted through PageRecorder, which turns each page into a bitmap and notes
 * the printer it was sent to. The tests then check the printer names, the page count and that
 * something was drawn. The tests change static state on Billprint and ReportDocument and restore
 * it in finally blocks. The "db" collection keeps them from running in parallel with the other
 * database tests.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Windows.Forms;
using PointofSale;
using PointofSale.DAL;
using PointofSale.PLL;
using PointofSale.PLL.Print;
using Xunit;

namespace PointOfSale.Tests
{
    /// <summary>
    /// Renders each printed page to a bitmap instead of the printer, and notes the printer each
    /// document was sent to.
    /// </summary>
    class PageRecorder : PreviewPrintController
    {
        /// <summary>
        /// One entry per document started, in start order, so N copies give N names.
        /// </summary>
        public readonly List<string> Printers = new List<string>();
        public readonly List<Image> Pages = new List<Image>();

        public override void OnStartPrint(PrintDocument document, PrintEventArgs e)
        {
            // Read before the base call, so the name recorded is the one the document was sent to.
            Printers.Add(document.PrinterSettings.PrinterName);
            base.OnStartPrint(document, e);
        }

        public override void OnEndPrint(PrintDocument document, PrintEventArgs e)
        {
            // The base call finishes the preview pages first, so GetPreviewPageInfo below returns
            // this document's pages.
            base.OnEndPrint(document, e);
            // Copies, as the next document disposes of these images.
            Pages.AddRange(GetPreviewPageInfo().Select(p => (Image)new Bitmap(p.Image)));
        }

        /// <summary>Whether the page has anything drawn on it.</summary>
        public static bool Inked(Image page)
        {
            // The cast holds for pages taken from Pages, which OnEndPrint fills with Bitmap
            // copies.
            var bitmap = (Bitmap)page;
            // Samples every second column and row, so a 400 by 600 page reads 200 × 300 = 60,000
            // pixels. A single sampled pixel with brightness below 0.5 counts as ink. A page of
            // zero width or height returns false.
            for (int x = 0; x < bitmap.Width; x += 2)
                for (int y = 0; y < bitmap.Height; y += 2)
                    if (bitmap.GetPixel(x, y).GetBrightness() < 0.5f) return true;
            return false;
        }
    }

    [Collection("db")]
    public class PrintTests
    {
        public PrintTests(SqlServerFixture db)
        {
            // Points the static connection at the test database before any form is made; the
            // fixture itself is not used here.
            Login.dbcon = Login.getDb("Dbaccounting");
        }

        static string Printer()
        {
            // The first line of printerconfig.txt beside the test binaries; First throws if the
            // file is empty.
            return File.ReadLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt")).First();
        }

        /// <summary>The bill header and lines as the sale screen hands them to Billprint.</summary>
        static void Bill(int lines)
        {
            // Columns are cleared as well as rows, since the tables are static and an earlier test
            // may have left another shape.
            Billprint.dt_data.Rows.Clear();
            Billprint.dt_data.Columns.Clear();
            // Makes 28 string columns, c0 to c27. The row below fills only c0 to c3; c9 to c14 are
            // set after it, and the rest stay DBNull.
            for (int c = 0; c < 28; c++) Billprint.dt_data.Columns.Add("c" + c, typeof(string));
            Billprint.dt_data.Rows.Add("Test Shop", "1 Main Street", "0500", "14/12/2026");
            // Total, VAT, net, paid, balance and discount, as amounts.
            for (int c = 9; c <= 14; c++) Billprint.dt_data.Rows[0][c] = "0.00";
            Billprint.dttrans.Rows.Clear();
            Billprint.dttrans.Columns.Clear();
            for (int c = 0; c < 37; c++) Billprint.dttrans.Columns.Add("c" + c, typeof(string));
            for (int i = 0; i < lines; i++)
            {
                // Only columns 1, 6, 7, 10, 12, 15 and 20 are set; the others stay DBNull.
                DataRow row = Billprint.dttrans.NewRow();
                row[1] = "Item " + i;
                row[6] = "2";
                row[7] = "5.00";
                row[10] = "0";
                row[12] = "0";
                row[15] = "10.00";
                row[20] = "5.00";
                Billprint.dttrans.Rows.Add(row);
            }
        }

        [Fact]
        public void BillprintPrintsTheBillCopiesOnTheConfiguredPrinter()
        {
            var recorder = new PageRecorder();
            // This is static, so the finally sets it back to null for later tests, whatever
            // happens in the dialog.
            ReportDocument.PrintController = recorder;
            try
            {
                Bill(3);
                new Billprint().ShowDialog();
            }
            finally
            {
                ReportDocument.PrintController = null;
            }
            // The expected counts come from restoconfig and not from a fixed number: printcopies 2
            // means two printer names and two pages.
            int copies = new Datalayer().intscalar("select printcopies from restoconfig");
            Assert.True(copies > 0);
            Assert.Equal(Enumerable.Repeat(Printer(), copies), recorder.Printers);
            Assert.Equal(copies, recorder.Pages.Count);
            // Only the first copy is checked for ink.
            Assert.True(PageRecorder.Inked(recorder.Pages[0]));
            // The lines are numbered 1, 2, 3 in column 19.
            Assert.Equal(new[] { "1", "2", "3" }, Billprint.dttrans.Rows.Cast<DataRow>().Select(r => r[19].ToString()));
        }

        [Fact]
        public void BillprintShowsAReturnInItsViewerOnceEachTimeItLoads()
        {
            Bill(2);
            // A static flag; the finally resets it to 0 so later bills are not treated as returns.
            Billprint.returnsts = 1;
            try
            {
                // Loads the same static data twice. On the second load, a grid that kept the first
                // load's rows would show 4 instead of 2.
                for (int open = 0; open < 2; open++)
                {
                    // Starting at -1 makes the assertion fail if the handler never ran.
                    int shown = -1;
                    // Registered before ShowDialog, since the handler acts on the dialog that
                    // opens next.
                    Ui.OnDialog<Billprint>(f =>
                    {
                        var viewer = Ui.Get<CrystalReportViewer>(f, "rptviwer");
                        shown = viewer.Controls.OfType<DataGridView>().Single(g => g.Name == "itemtbl").Rows.Count;
                        f.Close();
                    });
                    new Billprint().ShowDialog();
                    Assert.Equal(2, shown);
                }
            }
            finally
            {
                Billprint.returnsts = 0;
            }
        }

        [Fact]
        public void HomePrintsTheBillThroughItsPrintDocument()
        {
            Bill(3);
            Home home = Pos.Bill();
            // What printsbills sets up for each copy before pd.Print().
            Set(home, "printFontotheritem", new Font("Times New Roman", 9, FontStyle.Bold));
            Set(home, "printFonthead", new Font("Times New Roman", 12, FontStyle.Bold));
            Set(home, "printFontaddress", new Font("Times New Roman", 10, FontStyle.Regular));
            Set(home, "printFont", new Font("Lucida Console", 13, FontStyle.Regular));
            Set(home, "printFontother", new Font("Calibri", 11, FontStyle.Regular));
            Set(home, "printFontitem", new Font("Calibri", 10, FontStyle.Bold));
            Set(home, "printFontitemSSSS", new Font("Calibri", 10, FontStyle.Regular));
            var recorder = new PageRecorder();
            var pd = new PrintDocument { PrintController = recorder };
            pd.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
            pd.PrinterSettings.PrinterName = Printer();
            // Binds the form's own page handler by name, so the page is drawn as the bill screen
            // draws it, into the recorder.
            pd.PrintPage += (PrintPageEventHandler)Delegate.CreateDelegate(typeof(PrintPageEventHandler), home, "pd_PrintPagespay");
            pd.Print();
            // Closed only after printing, since the handler reads the form's fields.
            Pos.Close(home);
            Assert.NotEmpty(recorder.Pages);
            Assert.True(PageRecorder.Inked(recorder.Pages[0]));
        }

        static void Set(object target, string field, object value)
        {
            // Finds only non-public instance fields declared on the runtime type. A misspelt name
            // gives null and then a NullReferenceException.
            target.GetType().GetField(field, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).SetValue(target, value);
        }
    }
}
