using System.Data;

namespace PointofSale.PLL
{
    /// <summary>
    /// Payment's search: search is the chosen voucher's transaction id (0 for none), and
    /// Payment.edit_trans its lines.
    /// </summary>
    public class Viewpayment : Viewvoucher
    {
        public static int search;

        public Viewpayment() : base("Payment", "Tbl_payment", "Tbl_paymentdetails", "Debit_acnt")
        {
        }

        protected override void pick(int transid, DataTable trans)
        {
            search = transid;
            Payment.edit_trans = trans;
        }
    }
}
