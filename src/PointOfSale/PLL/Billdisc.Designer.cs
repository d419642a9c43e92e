namespace PointofSale.PLL
{
    partial class Billdisc
    {
        private void InitializeComponent()
        {
            this.lblhead.Text = "Bill Discount";
            this.Name = "Billdisc";
            this.Load += new System.EventHandler(this.Billdisc_Load);
        }
    }
}
