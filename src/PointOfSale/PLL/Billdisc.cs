/*
 * Reuses the item discount dialog through two overrides: current supplies currentamnt as the
 * amount to discount, and result keeps the outcome in this class's own statics.
 */
using System;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    /// <summary>
    /// Bill discount: the item discount dialog on currentamnt, with its own results.
    /// </summary>
    public partial class Billdisc : itemdisc
    {
        public static float currentamnt;
        /// <summary>
        /// Declared new, so these are separate fields from the inherited ones, and bill discount
        /// results are read from Billdisc, not itemdisc.
        /// </summary>
        public static new float discper, discamnt;
        public static new int sts;

        public Billdisc()
        {
            InitializeComponent();
        }

        /// <summary>
        /// currentamnt must be set before the dialog is shown.
        /// </summary>
        protected override float current()
        {
            return currentamnt;
        }

        protected override void result(int s, float per, float amnt)
        {
            sts = s;
            discper = per;
            discamnt = amnt;
        }

        private void Billdisc_Load(object sender, EventArgs e)
        {
            if (Home.arabicsts == 1)
            {
                lblhead.Text = "خصم الفاتورة";
            }
        }
    }
}
