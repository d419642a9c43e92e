using System.Data;
using System.Windows.Forms;

namespace PointofSale.PLL.Print
{
    /// <summary>
    /// Holds the day-end slip that Closingbalance and AlltransactionReport build: dt_data is the
    /// header row (company, address, title, phone, start and end date and time, cashier, ...) and
    /// dt_reports the Particular/Amount lines in print order. DayendPreview shows them.
    /// </summary>
    public partial class Dayend : Form
    {
        public static DataTable dt_data = new DataTable();
        public static DataTable dt_reports = new DataTable();

        public Dayend()
        {
            InitializeComponent();
        }
    }
}
