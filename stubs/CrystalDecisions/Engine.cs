// Stand-in for the Crystal Reports runtime (CrystalDecisions.CrystalReports.Engine), which can't
// be had here. The program's .rpt files are blank placeholders, so a report is only the data
// tables the program hands it: the viewer shows them and PrintToPrinter prints their rows through
// System.Drawing printing, one paragraph a row.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : Component
    {
        readonly Database database = new Database();
        readonly PrintOptions printOptions = new PrintOptions();
        readonly ReportDefinition reportDefinition = new ReportDefinition();
        string fileName;

        public Database Database { get { return database; } }

        public PrintOptions PrintOptions { get { return printOptions; } }

        public ReportDefinition ReportDefinition { get { return reportDefinition; } }

        /// <summary>
        /// The controller PrintToPrinter prints through; null is the printer's own. A test hook of
        /// this stand-in, not part of the runtime it stands for.
        /// </summary>
        public static PrintController PrintController { get; set; }

        /// <summary>The report file loaded; null until Load.</summary>
        internal virtual string ReportName { get { return fileName; } }

        /// <summary>True once Load has found its file.</summary>
        public bool IsLoaded { get { return ReportName != null; } }

        public void Load(string filename)
        {
            if (!File.Exists(filename))
            {
                throw new FileNotFoundException("Load report failed.", filename);
            }
            fileName = filename;
        }

        /// <summary>
        /// Prints the rows of every table on the printer PrintOptions names (the default printer
        /// when it is empty). Page numbers start at 1; a start and end page of 0 print every page.
        /// </summary>
        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            if (ReportName == null)
            {
                throw new InvalidOperationException("Load report failed.");
            }
            List<string> rows = new List<string>();
            foreach (Table table in database.Tables)
            {
                if (table.Data == null)
                {
                    continue;
                }
                foreach (DataRow row in table.Data.Rows)
                {
                    List<string> values = new List<string>();
                    foreach (object value in row.ItemArray)
                    {
                        string text = Convert.ToString(value).Trim();
                        if (text != "")
                        {
                            values.Add(text);
                        }
                    }
                    rows.Add(string.Join("  ", values));
                }
                rows.Add("");
            }

            using (PrintDocument document = new PrintDocument())
            using (Font font = new Font(FontFamily.GenericMonospace, 8))
            {
                document.DocumentName = Path.GetFileNameWithoutExtension(ReportName);
                if (!string.IsNullOrEmpty(printOptions.PrinterName))
                {
                    document.PrinterSettings.PrinterName = printOptions.PrinterName;
                }
                document.PrinterSettings.Copies = (short)nCopies;
                document.PrinterSettings.Collate = collated;
                if (PrintController != null)
                {
                    document.PrintController = PrintController;
                }
                int next = 0;
                int page = 1;
                document.PrintPage += delegate (object sender, PrintPageEventArgs e)
                {
                    // Pages before the start page are laid out but not drawn.
                    for (; startPageN > 0 && page < startPageN && next < rows.Count; page++)
                    {
                        next = LayOut(e.Graphics, font, e.MarginBounds, rows, next, false);
                    }
                    next = LayOut(e.Graphics, font, e.MarginBounds, rows, next, true);
                    e.HasMorePages = next < rows.Count && (endPageN <= 0 || page < endPageN);
                    page++;
                };
                document.Print();
            }
        }

        static int LayOut(Graphics g, Font font, Rectangle bounds, List<string> rows, int next, bool draw)
        {
            float y = bounds.Top;
            while (next < rows.Count)
            {
                string text = rows[next] == "" ? " " : rows[next];
                float height = g.MeasureString(text, font, bounds.Width).Height;
                // A row taller than the page goes on a page of its own, cut at the bottom.
                if (y + height > bounds.Bottom && y > bounds.Top)
                {
                    break;
                }
                if (draw)
                {
                    g.DrawString(text, font, Brushes.Black, new RectangleF(bounds.Left, y, bounds.Width, bounds.Bottom - y));
                }
                y += height;
                next++;
            }
            return next;
        }
    }

    /// <summary>A report class generated from a report file, which it carries as a resource.</summary>
    public class ReportClass : ReportDocument
    {
        internal override string ReportName { get { return ResourceName; } }

        public virtual string ResourceName { get; set; }

        public virtual bool NewGenerator { get; set; }

        public virtual string FullResourceName { get; set; }
    }

    public class Database
    {
        readonly Tables tables = new Tables();

        public Tables Tables { get { return tables; } }
    }

    /// <summary>The report's tables. A blank report file names none, so a table is added the
    /// first time it is asked for by name.</summary>
    public class Tables : IEnumerable<Table>
    {
        readonly List<Table> tables = new List<Table>();

        public Table this[string tableName]
        {
            get
            {
                Table table = tables.Find(t => string.Equals(t.Name, tableName, StringComparison.OrdinalIgnoreCase));
                if (table == null)
                {
                    table = new Table(tableName);
                    tables.Add(table);
                }
                return table;
            }
        }

        public int Count { get { return tables.Count; } }

        public IEnumerator<Table> GetEnumerator()
        {
            return tables.GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    public class Table
    {
        internal Table(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }

        /// <summary>The rows handed over by SetDataSource, copied as the report keeps them.</summary>
        public DataTable Data { get; private set; }

        public void SetDataSource(DataTable dataTable)
        {
            Data = dataTable.Copy();
            Data.TableName = Name;
        }
    }

    public class PrintOptions
    {
        public string PrinterName { get; set; }
    }

    /// <summary>The layout of a report: the five sections every report has.</summary>
    public class ReportDefinition
    {
        readonly Sections sections = new Sections();

        public Sections Sections { get { return sections; } }
    }

    public class Sections
    {
        readonly Section[] sections =
        {
            new Section("ReportHeaderSection1"), new Section("PageHeaderSection1"), new Section("DetailSection1"),
            new Section("ReportFooterSection1"), new Section("PageFooterSection1")
        };

        public Section this[int index] { get { return sections[index]; } }
    }

    public class Section
    {
        internal Section(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }
    }
}
