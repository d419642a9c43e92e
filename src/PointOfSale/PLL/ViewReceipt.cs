using System.Data;

namespace PointofSale.PLL
{
    /// <summary>
    /// Receipts' search: search is the chosen voucher's transaction id (0 for none), and
    /// Receipts.edit_trans its lines.
    /// </summary>
    public class ViewReceipt : Viewvoucher
    {
        public static int search;

        public ViewReceipt() : base("Receipt", "Tbl_Receipt", "Tbl_receiptdetails", "Credit_acnt")
        {
        }

        protected override void pick(int transid, DataTable trans)
        {
            search = transid;
            Receipts.edit_trans = trans;
        }
    }
}
