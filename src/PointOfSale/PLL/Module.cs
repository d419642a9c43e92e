/*
 * Helpers for the point-of-sale forms: message boxes, number and text formatting, account and item
 * lookups, and stock and price calculations read from SQL tables. Each query method writes its SQL
 * text into the public qry field and then runs it, so qry holds whatever the last call sent.
 * Several methods walk the unit table by following parentId until a unit is its own parent, then
 * use that chain of unit values to split a base-unit quantity into a mixed-unit string. The stock
 * methods work on the current Home.fyid and leave their results in static fields on Home
 * (staticbaseunitqty, staticitemavgvalue, staticitemvalue, balstk and others), so callers read
 * those fields right after the call and each call overwrites them. tmpclosingstk also writes new
 * balances back to Tbl_itembalance.
 */
namespace PointofSale.PLL
{
    using PointofSale.BLL;
    using PointofSale.DAL;
    using System;
    using System.Data;
    using System.Data.SqlClient;
    using System.Windows.Forms;

    internal class Module
    {
        private DataTable dt = new DataTable();
        private Companyinfo ci = new Companyinfo();
        private Datalayer dl = new Datalayer();
        private bussinesslayer db = new bussinesslayer();
        /// <summary>
        /// Shared by every query method: each one assigns its SQL here before running it, so the
        /// value changes with every call on this instance.
        /// </summary>
        public string qry;
        public string ServerName;
        /// <summary>
        /// Set only by calcunitprice, on its path that derives a price from item cost, to the id of
        /// the unit row read for the requested unit; other paths leave the earlier value in place.
        /// </summary>
        public string unit_id;
        private int c_id;

        /// <summary>
        /// OK-only box with an exclamation icon; the result is dropped because the single button
        /// gives the caller nothing to branch on.
        /// </summary>
        public void warning_msg(string msg, string title)
        {
            MessageBoxButtons buttons = MessageBoxButtons.OK;
            MessageBoxIcon icon = MessageBoxIcon.Exclamation;
            DialogResult result = MessageBox.Show(msg, title, buttons, icon);
        }

        public void error_msg(string msg, string title)
        {
            MessageBoxButtons buttons = MessageBoxButtons.OK;
            MessageBoxIcon icon = MessageBoxIcon.Error;
            DialogResult result = MessageBox.Show(msg, title, buttons, icon);
        }

        /// <summary>
        /// Yes/No box; the caller branches on DialogResult.Yes or DialogResult.No.
        /// </summary>
        public DialogResult Question_msg(string msg, string title)
        {
            MessageBoxButtons buttons = MessageBoxButtons.YesNo;
            MessageBoxIcon icon = MessageBoxIcon.Question;
            DialogResult result = MessageBox.Show(msg, title, buttons, icon);
            return result;
        }

        /// <summary>
        /// Strips whitespace at both ends and removes every comma and single quote anywhere in the
        /// text, e.g. " 1,200 kg's " becomes "1200 kgs". A null argument throws a
        /// NullReferenceException from TrimEnd.
        /// </summary>
        public string trim(string str)
        {
            str = str.TrimEnd().TrimStart().Replace(",", "").Replace("'", "");
            return str;
        }

        /// <summary>
        /// Returns the name column of the tbl_item_master row whose id is itemid, as the query
        /// result gives it.
        /// </summary>
        public string itemname(int itemid)
        {
            this.qry = "select name from tbl_item_master where id='" + itemid + "'";
            string itmname = this.dl.excScalar(this.qry);
            return itmname;
        }

        /// <summary>
        /// Builds a composite format "{0:N&lt;k&gt;}" with k taken from Home.decimalsnumber, so
        /// with k = 2 the value 1234.5 becomes "1,234.50", using the current culture's group and
        /// decimal separators.
        /// </summary>
        public string decimals(decimal str_val)
        {
            string val = "";
            string deci = "{0:N" + Convert.ToString(Home.decimalsnumber) + "}";
            val = string.Format(deci, str_val);
            return val;
        }

        /// <summary>
        /// Splits a quantity given in base units into a mixed-unit string. It first collects the
        /// item's unit and each ancestor unit, with their values, into two parallel arrays, then
        /// walks those arrays in that order and, for every unit whose value the remaining quantity
        /// meets, appends the whole count and the unit symbol.
        /// </summary>
        public string mainunit(int item_id, decimal qty)
        {
            string qtyow = "";
            string stk = "";
            string[] bunitvalue = new string[10];
            string[] unitids = new string[10];
            float baseunit = 0f;
            float baseunit1 = 0f;
            float baseunit2 = 0f;
            float staticbaseunitval = 0f;
            float v;
            int j = 0;
            this.qry = "select unit from tbl_item_master where id='" + item_id + "'";
            int unit = dl.intscalar(this.qry);
            // When the item lookup gives 0, Home.itemiddd is used as the starting unit instead.
            if (unit == 0)
            {
                unit = Convert.ToInt32(Home.itemiddd);
            }
            int baseunitid = unit;
            this.qry = "select value from tbl_unit where unitid='" + unit + "'";
            baseunit = float.Parse(dl.excScalar(this.qry));
            bunitvalue[0] = baseunit.ToString();
            unitids[0] = unit.ToString();
            // Follows parentId upward; the chain ends at a unit whose parentId is its own id. Slot
            // 0 is the item's unit and each later slot its next ancestor. The arrays have ten
            // slots, so the chain must hold at most ten units.
            do
            {
                v = unit;
                this.qry = "select parentId  from tbl_unit where unitid='" + v + "'";
                unit = dl.intscalar(this.qry);
                if (unit == v)
                {
                    break;
                }
                this.qry = "select value from tbl_unit where unitid='" + unit + "'";
                baseunit1 = float.Parse(dl.excScalar(this.qry));
                j++;
                bunitvalue[j] = baseunit1.ToString();
                unitids[j] = unit.ToString();
            }
            while (unit != v);
            j = 0;
            // Stops at the first empty slot, which marks the end of the chain. A unit adds to the
            // string only when the remaining quantity is at least its value; smaller quantities
            // skip it.
            foreach (string value in bunitvalue)
            {
                if (value == null)
                {
                    staticbaseunitval = float.Parse(bunitvalue[j - 1]);
                    break;
                }
                if (qty >= Convert.ToDecimal(value))
                {
                    // Whole count of this unit: the quotient minus the fractional part. With qty
                    // 30 and value 12, 30/12 = 2.5, the remainder is 6, and 2.5 - 6/12 = 2.
                    qtyow = Convert.ToString((decimal) (qty / Convert.ToDecimal(value)));
                    baseunit2 = (float) (qty % Convert.ToDecimal(value));
                    qtyow = Convert.ToString((float) (float.Parse(qtyow) - (baseunit2 / float.Parse(value))));
                    // The remainder carries on to the next unit in the chain. With values 12 and 1
                    // and symbols box and pc, qty 30 gives "2 box" and then "6 pc", joined with no
                    // separator as "2 box6 pc".
                    qty = Convert.ToDecimal(baseunit2);
                    this.qry = "select unitSymbol from tbl_unit  where unitid='" + unitids[j] + "'";
                    string symbol = dl.excScalar(this.qry);
                    stk = stk + qtyow + " " + symbol;
                }
                j++;
            }
            return stk;
        }

        /// <summary>
        /// The rows a bill prints under an item whose name is over 22 characters: the item row
        /// holds the first 22, and the rest follows 21 to a row, or 22 on the last.
        /// </summary>
        public System.Collections.Generic.List<string> namecontinuation(string name)
        {
            // Names of 22 characters or fewer give an empty list. A null name throws on
            // name.Length.
            var rows = new System.Collections.Generic.List<string>();
            // Each step moves st past the row just added, so st always points at the first
            // character not yet placed. A 50-character name gives a 21-character row (characters
            // 22 to 42) and then a 7-character row; a 44-character name gives one 22-character
            // row.
            for (int st = 22; st < name.Length; st += rows[rows.Count - 1].Length)
            {
                rows.Add(name.Length - st > 22 ? name.Substring(st, 21) : name.Substring(st));
            }
            return rows;
        }

        /// <summary>
        /// Next transaction id: the largest Transid plus one, or 1 when the table is empty because
        /// isnull turns the missing maximum into 0. Nothing is written here, so the number is only
        /// used once the caller stores a row with it.
        /// </summary>
        public int selecttransid()
        {
            int tranid = 0;
            this.qry = "select isnull(max(Transid),0)+1 from Tbl_Transactionid";
            return this.dl.intscalar(this.qry);
        }

        /// <summary>
        /// Returns the grp column of the tblAccounts row with this id.
        /// </summary>
        public int parent_grps(int ac_name)
        {
            this.qry = "select grp from tblAccounts where id='" + ac_name + "'";
            int accountsgrp = this.dl.intscalar(this.qry);
            return accountsgrp;
        }

        /// <summary>
        /// Returns the p_id column of the tblAccounts row with this id.
        /// </summary>
        public int primarygrps(int ac_name)
        {
            this.qry = "select p_id from tblAccounts where id='" + ac_name + "'";
            int accountsgrp = this.dl.intscalar(this.qry);
            return accountsgrp;
        }

        /// <summary>
        /// Starts from a tblaccount_grp id and checks its primary_grp flag; when the flag is "Y"
        /// the id is returned unchanged.
        /// </summary>
        public int primary_grps(int ac_id)
        {
            int primaryid = ac_id;
            this.qry = "select primary_grp from tblaccount_grp where id='" + primaryid + "'";
            string primarygrp = this.dl.excScalar(this.qry);
            if (primarygrp != "Y")
            {
                do
                {
                    this.qry = "select under_grp,primary_grp from tblaccount_grp where id='" + primaryid + "'";
                    SqlDataReader sreader = this.dl.byReader(this.qry);
                    while (sreader.Read())
                    {
                        // A row with an empty under_grp leaves primaryid and the flag as they
                        // were.
                        if (Convert.ToString(sreader.GetValue(0)) != "")
                        {
                            primaryid = Convert.ToInt32(sreader.GetValue(0));
                            primarygrp = Convert.ToString(sreader.GetValue(1));
                        }
                    }
                    sreader.Close();
                }
                while (primarygrp == "Y");
            }
            return primaryid;
        }

        /// <summary>
        /// Doubles single quotes so a name containing an apostrophe matches as literal text. A null
        /// name is kept as null, and concatenating null yields an empty string, so the query then
        /// looks for name=''.
        /// </summary>
        public int acid(string acname)
        {
            this.qry = "select id from tblAccounts where name='" + (acname == null ? acname : acname.Replace("'", "''")) + "'";
            return this.dl.intscalar(this.qry);
        }

        /// <summary>
        /// Rounds to a whole number only when the configuration text is exactly "Enable"; any other
        /// value returns the input unchanged. Math.Round on a decimal rounds halves to the even
        /// neighbour, so 2.5 becomes 2 and 3.5 becomes 4. The configuration is read again on every
        /// call.
        /// </summary>
        public decimal roundoff(decimal str_val)
        {
            decimal val = 0M;
            string roundoff = this.roundoffs();
            if (roundoff == "Enable")
            {
                val = Math.Round(str_val);
                return val;
            }
            val = str_val;
            return val;
        }

        /// <summary>
        /// Returns the roundoffenable text from Tbl_configuration; roundoff compares it with
        /// "Enable".
        /// </summary>
        public string roundoffs()
        {
            this.qry = "select roundoffenable from Tbl_configuration";
            return this.dl.excScalar(this.qry);
        }

        /// <summary>
        /// Financial-year end for the current Home.company_id and Home.fyid. It goes through the
        /// Companyinfo instance, as fydate does, not the Datalayer one the other queries use.
        /// </summary>
        public string fydateend()
        {
            this.qry = "select fyend from fydetails where companyid='" + Home.company_id + "' and fyid='" + Home.fyid + "'";
            return this.ci.excScalar(this.qry);
        }

        /// <summary>
        /// Closing stock of one item across all locations in the current financial year, returned
        /// as a mixed-unit string. It builds the unit chain as mainunit does, nets the base
        /// quantities from Tbl_itemtransactionlog, splits the net into units, and leaves the net
        /// quantity, an average cost and a stock value in Home's static fields. Only rows with an
        /// empty cancelsts count.
        /// </summary>
        public string closingstk(int item_id)
        {
            string qtyow = "";
            string stk = "";
            string[] bunitvalue = new string[10];
            string[] unitids = new string[10];
            float baseunit = 0f;
            float baseunit1 = 0f;
            float avg = 0f;
            float avgval = 0f;
            float oldunit = 0f;
            float staticbaseunitval = 0f;
            int j = 0;
            int j1 = 0;
            this.qry = "select unit from tbl_item_master where id='" + item_id + "'";
            int unit = this.dl.intscalar(this.qry);
            if (unit == 0)
            {
                unit = Convert.ToInt32(Home.itemiddd);
            }
            int baseunitid = unit;
            this.qry = "select value from tbl_unit where unitid='" + unit + "'";
            baseunit = float.Parse(this.dl.excScalar(this.qry));
            bunitvalue[0] = baseunit.ToString();
            unitids[0] = unit.ToString();
            do
            {
                oldunit = unit;
                this.qry = "select parentId  from tbl_unit where unitid='" + oldunit + "'";
                unit = this.dl.intscalar(this.qry);
                if (unit == oldunit)
                {
                    break;
                }
                this.qry = "select value from tbl_unit where unitid='" + unit + "'";
                baseunit1 = float.Parse(this.dl.excScalar(this.qry));
                j++;
                bunitvalue[j] = baseunit1.ToString();
                unitids[j] = unit.ToString();
            }
            while (unit != oldunit);
            // Inward total: base quantity of Purchase, Opening Stock and positive-qty Internal
            // Transfer rows.
            this.qry = "select  ISNULL( SUM(cast( baseqty   as float)),0) from Tbl_itemtransactionlog  where item='" + item_id + "'   and (trans_type='Purchase' or trans_type='Opening Stock'  or trans_type='Internal Transfer') and cancelsts='' and qty>0 and fyid='" + Home.fyid + "' ";
            baseunit = float.Parse(this.dl.excScalar(this.qry));
            // abaseunit is the inward quantity net of purchase returns; it is the divisor for the
            // average cost below, while baseunit goes on to become the closing stock.
            float abaseunit = baseunit;
            this.qry = "select  ISNULL( SUM(cast( baseqty   as float)),0) from Tbl_itemtransactionlog  where item='" + item_id + "' and  (trans_type='Purchase Return') and cancelsts='' and fyid='" + Home.fyid + "'  ";
            abaseunit -= float.Parse(this.dl.excScalar(this.qry));
            // Sales and purchase returns reduce the closing quantity.
            this.qry = "select  ISNULL( SUM(cast( baseqty   as float)),0) from Tbl_itemtransactionlog  where item='" + item_id + "'  and (trans_type='Sale' or trans_type='Purchase Return') and cancelsts='' and fyid='" + Home.fyid + "'  ";
            baseunit -= float.Parse(this.dl.excScalar(this.qry));
            // Adds Sales Return, Stock Adjustment and negative-qty Internal Transfer rows, each
            // summed with its stored sign.
            this.qry = "select  ISNULL( SUM(cast( baseqty   as float)),0) from Tbl_itemtransactionlog  where item='" + item_id + "'  and (trans_type='Sales Return' or trans_type='Stock Adjustment' or (trans_type='Internal Transfer' and qty < 0)) and cancelsts='' and fyid='" + Home.fyid + "'   ";
            baseunit += float.Parse(this.dl.excScalar(this.qry));
            stk = "";
            // The signed net in base units is published before the sign is stripped for
            // formatting.
            Home.staticbaseunitqty = baseunit;
            staticbaseunitval = baseunit;
            string stkprefix = "";
            // A negative balance is split as its magnitude, and "-" goes in front of the finished
            // string, so -30 with values 12 and 1 prints "-2 box6 pc".
            if (baseunit < 0f)
            {
                baseunit *= -1f;
                stkprefix = "-";
            }
            qtyow = stk = "";
            j = 0;
            foreach (string value in bunitvalue)
            {
                if (value == null)
                {
                    // avg becomes the value of the last unit in the chain, read from the slot
                    // before the first empty one; the cost figures below are scaled by it.
                    avg = float.Parse(bunitvalue[j - 1]);
                    break;
                }
                if (baseunit >= float.Parse(value))
                {
                    qtyow = Convert.ToString((float) (baseunit / float.Parse(value)));
                    baseunit1 = baseunit % float.Parse(value);
                    qtyow = Convert.ToString((float) (float.Parse(qtyow) - (baseunit1 / float.Parse(value))));
                    baseunit = baseunit1;
                    this.qry = "select unitSymbol from tbl_unit  where unitid='" + unitids[j] + "'";
                    string symbol = this.dl.excScalar(this.qry);
                    stk = stk + qtyow + " " + symbol;
                }
                j++;
            }
            avgval = 0f;
            // Cost side: inward amounts less purchase-return amounts, using the same row filters
            // as the quantities.
            this.qry = "select ISNULL( SUM(cast(amount   as float)),0) from Tbl_itemtransactionlog where item='" + item_id + "' and (trans_type='Opening Stock' or trans_type='Purchase' or  trans_type='Internal Transfer') and cancelsts='' and qty >0 and fyid='" + Home.fyid + "' ";
            avgval = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select ISNULL( SUM(cast(amount   as float)),0) from Tbl_itemtransactionlog where item='" + item_id + "' and (trans_type='Purchase Return') and cancelsts=''  and fyid='" + Home.fyid + "'";
            avgval -= float.Parse(this.dl.excScalar(this.qry));
            // Average cost per last-chain unit is (net inward amount / net inward quantity) * avg,
            // and the stock value is the signed net quantity times that cost divided by avg. With
            // amounts 1200 over 100 base units and avg 1, the average is 12, and a net of 40 gives
            // a value of 480. With no net inward quantity both are set to 0, which avoids dividing
            // by zero.
            if (abaseunit != 0f)
            {
                Home.staticitemavgvalue = (avgval / abaseunit) * avg;
                Home.staticitemvalue = (staticbaseunitval * Home.staticitemavgvalue) / avg;
            }
            else
            {
                Home.staticitemavgvalue = 0.0;
                Home.staticitemvalue = 0.0;
            }
            Home.staticbaseqty = abaseunit;
            // With nothing split out (a zero balance, or one smaller than every unit value), the
            // string becomes "0" followed by the symbol of the item's own unit.
            if (stk == "")
            {
                this.qry = "select unitsymbol from tbl_unit where unitid='" + baseunitid + "'";
                stk = "0 " + this.dl.excScalar(this.qry);
            }
            if (stkprefix != "")
            {
                stk = stkprefix + stk;
            }
            return stk;
        }

        /// <summary>
        /// Conversion factor of a unit: its value multiplied by the value of each ancestor up to
        /// the self-parented unit. A unit of value 6 under one of value 2 under one of value 1
        /// gives 12. negstk multiplies this factor by a quantity.
        /// </summary>
        public float baseval(int item_id, float qtys, int unitid)
        {
            int j = 0;
            int oldunit = 0;
            float val1 = 0f;
            float val = 0f;
            this.qry = "select value from tbl_unit where unitid='" + unitid + "'";
            val1 = float.Parse(this.dl.excScalar(this.qry));
            do
            {
                oldunit = unitid;
                this.qry = "select parentId  from tbl_unit where unitid='" + oldunit + "'";
                unitid = this.dl.intscalar(this.qry);
                if (unitid == oldunit)
                {
                    break;
                }
                this.qry = "select value from tbl_unit where unitid='" + unitid + "'";
                val = float.Parse(this.dl.excScalar(this.qry));
                val1 *= val;
            }
            while (unitid != oldunit);
            return val1;
        }

        /// <summary>
        /// Same calculation as closingstk(int), with every transaction sum limited to one location,
        /// and the same Home fields overwritten.
        /// </summary>
        public string closingstocklocation(int item_id, int location)
        {
            string qtyow = "";
            string stk = "";
            string[] bunitvalue = new string[10];
            string[] unitids = new string[10];
            float baseunit = 0f;
            float baseunit1 = 0f;
            float avg = 0f;
            float avgval = 0f;
            float oldunit = 0f;
            float staticbaseunitval = 0f;
            int j = 0;
            int j1 = 0;
            this.qry = "select unit from tbl_item_master where id='" + item_id + "'";
            int unit = this.dl.intscalar(this.qry);
            if (unit == 0)
            {
                unit = Convert.ToInt32(Home.itemiddd);
            }
            int baseunitid = unit;
            this.qry = "select value from tbl_unit where unitid='" + unit + "'";
            baseunit = float.Parse(this.dl.excScalar(this.qry));
            bunitvalue[0] = baseunit.ToString();
            unitids[0] = unit.ToString();
            do
            {
                oldunit = unit;
                this.qry = "select parentId  from tbl_unit where unitid='" + oldunit + "'";
                unit = this.dl.intscalar(this.qry);
                if (unit == oldunit)
                {
                    break;
                }
                this.qry = "select value from tbl_unit where unitid='" + unit + "'";
                baseunit1 = float.Parse(this.dl.excScalar(this.qry));
                j++;
                bunitvalue[j] = baseunit1.ToString();
                unitids[j] = unit.ToString();
            }
            while (unit != oldunit);
            // Each of these sums adds a location filter to the matching query in closingstk(int).
            this.qry = "select  ISNULL( SUM(cast( baseqty   as float)),0) from Tbl_itemtransactionlog  where item='" + item_id + "'   and (trans_type='Purchase' or trans_type='Opening Stock'  or trans_type='Internal Transfer') and cancelsts='' and qty>0 and location='" + location + "' and fyid='" + Home.fyid + "' ";
            baseunit = float.Parse(this.dl.excScalar(this.qry));
            float abaseunit = baseunit;
            this.qry = "select  ISNULL( SUM(cast( baseqty   as float)),0) from Tbl_itemtransactionlog  where item='" + item_id + "' and  (trans_type='Purchase Return') and cancelsts='' and location='" + location + "' and fyid='" + Home.fyid + "'  ";
            abaseunit -= float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select  ISNULL( SUM(cast( baseqty   as float)),0) from Tbl_itemtransactionlog  where item='" + item_id + "'  and (trans_type='Sale' or trans_type='Purchase Return') and cancelsts='' and location='" + location + "' and fyid='" + Home.fyid + "'  ";
            baseunit -= float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select  ISNULL( SUM(cast( baseqty   as float)),0) from Tbl_itemtransactionlog  where item='" + item_id + "'  and (trans_type='Sales Return' or trans_type='Stock Adjustment' or (trans_type='Internal Transfer' and qty < 0)) and cancelsts='' and location='" + location + "' and fyid='" + Home.fyid + "'   ";
            baseunit += float.Parse(this.dl.excScalar(this.qry));
            stk = "";
            Home.staticbaseunitqty = baseunit;
            staticbaseunitval = baseunit;
            string stkprefix = "";
            if (baseunit < 0f)
            {
                baseunit *= -1f;
                stkprefix = "-";
            }
            qtyow = stk = "";
            j = 0;
            foreach (string value in bunitvalue)
            {
                if (value == null)
                {
                    avg = float.Parse(bunitvalue[j - 1]);
                    break;
                }
                if (baseunit >= float.Parse(value))
                {
                    qtyow = Convert.ToString((float) (baseunit / float.Parse(value)));
                    baseunit1 = baseunit % float.Parse(value);
                    qtyow = Convert.ToString((float) (float.Parse(qtyow) - (baseunit1 / float.Parse(value))));
                    baseunit = baseunit1;
                    this.qry = "select unitSymbol from tbl_unit  where unitid='" + unitids[j] + "'";
                    string symbol = this.dl.excScalar(this.qry);
                    stk = stk + qtyow + " " + symbol;
                }
                j++;
            }
            avgval = 0f;
            this.qry = "select ISNULL( SUM(cast(amount   as float)),0) from Tbl_itemtransactionlog where item='" + item_id + "' and (trans_type='Opening Stock' or trans_type='Purchase' or  trans_type='Internal Transfer') and cancelsts='' and qty >0 and location='" + location + "' and fyid='" + Home.fyid + "'";
            avgval = float.Parse(this.dl.excScalar(this.qry));
            this.qry = "select ISNULL( SUM(cast(amount   as float)),0) from Tbl_itemtransactionlog where item='" + item_id + "' and (trans_type='Purchase Return') and cancelsts='' and location='" + location + "' and fyid='" + Home.fyid + "'";
            avgval -= float.Parse(this.dl.excScalar(this.qry));
            // The average and value follow the same formula as closingstk(int), here over this
            // location's rows only.
            if (abaseunit != 0f)
            {
                Home.staticitemavgvalue = (avgval / abaseunit) * avg;
                Home.staticitemvalue = (staticbaseunitval * Home.staticitemavgvalue) / avg;
            }
            else
            {
                Home.staticitemavgvalue = 0.0;
                Home.staticitemvalue = 0.0;
            }
            Home.staticbaseqty = abaseunit;
            if (stk == "")
            {
                this.qry = "select unitsymbol from tbl_unit where unitid='" + baseunitid + "'";
                stk = "0 " + this.dl.excScalar(this.qry);
            }
            if (stkprefix != "")
            {
                stk = stkprefix + stk;
            }
            return stk;
        }

        /// <summary>
        /// Financial-year start for the current Home.company_id and Home.fyid, read the same way as
        /// fydateend.
        /// </summary>
        public string fydate()
        {
            this.qry = "select fystart from fydetails where companyid='" + Home.company_id + "' and fyid='" + Home.fyid + "'";
            return this.ci.excScalar(this.qry);
        }

        /// <summary>
        /// Always returns the format string "N3", three decimal places with group separators.
        /// </summary>
        public string griddecimal()
        {
            string deci = "N2";
            return ("N" + Convert.ToString(3));
        }

        /// <summary>
        /// Net balance of an account for the current year as credits minus debits over uncancelled
        /// rows; with 500 credited and 200 debited it returns 300, and a negative result means
        /// debits exceed credits.
        /// </summary>
        public float calc_creditdebit(int acid)
        {
            this.qry = " select ISNULL( SUM(cast( amount_rs   as float)),0) from Tbl_transactions where ac_id ='" + acid + "' and fyid='" + Home.fyid + "' and dr_cr='C' and cancel_sts =''";
            float credit = float.Parse(this.dl.excScalar(this.qry));
            this.qry = " select ISNULL( SUM(cast( amount_rs   as float)),0) from Tbl_transactions where ac_id ='" + acid + "' and fyid='" + Home.fyid + "' and dr_cr='D'  and cancel_sts =''";
            float debit = float.Parse(this.dl.excScalar(this.qry));
            float total = credit - debit;
            return total;
        }

        /// <summary>
        /// Stock left after taking qty of the given unit: the item's stkinbaseunt total at this
        /// location and year, minus qty times the unit's factor from baseval. With 100 base units
        /// in stock and 3 units of factor 12 it returns 64; a negative result means the stock does
        /// not cover the quantity.
        /// </summary>
        public float negstk(int itemid, int location, float qty, int unit)
        {
            this.qry = "select ISnull(sum(cast( stkinbaseunt as float)),0) from Tbl_itembalance where itemid='" + itemid + "' and location='" + location + "' and fyid='" + Home.fyid + "'";
            decimal stk = Convert.ToDecimal(this.dl.excScalar(this.qry));
            decimal val = Convert.ToDecimal(this.baseval(itemid, qty, Convert.ToInt32(unit))) * Convert.ToDecimal(qty);
            stk -= val;
            return (float) stk;
        }

        /// <summary>
        /// Takes saleqty off two Tbl_itembalance rows and rewrites their stock text, base quantity,
        /// value and modified date. Unit symbols and values come from the comma-separated
        /// unitsymboldata and unitdata of the item's unit, paired by position.
        /// </summary>
        public void tmpclosingstk(int item_id, int location, float saleqty)
        {
            string balpos = "";
            string baltmp = "";
            string baltmp1 = "";
            string balneg = "";
            string stkposprefix = "";
            string stkprefix = "";
            string[] bunitvalue = new string[10];
            string[] unitids = new string[10];
            string[] unitdata = new string[10];
            DataTable dt = new DataTable();
            DataTable dt_bal = new DataTable();
            // When the item has no matching unit row, the unit row for Home.itemiddd is used
            // instead; if that is also missing, reading Rows[0] throws.
            qry = "select distinct a.unit,b.unitSymbol,b.unitdata,b.unitsymboldata,b.Type,b.value  from tbl_item_master as a join tbl_unit as b on a.unit=b.UnitId  where a.id='" + item_id + "'";
            dt = dl.dts(qry);
            if (dt.Rows.Count == 0)
            {
                qry = "select distinct unitid,unitSymbol,unitdata,unitsymboldata,Type,value  from  tbl_unit   where UnitId='" + Home.itemiddd + "'";
                dt = dl.dts(qry);
            }
            double avg=0;
            double avgval=0;
            int unit =Convert.ToInt32(dt.Rows[0][0]);
            int baseunitid = unit;
            string cc = dt.Rows[0][3].ToString();
            unitids = cc.Split(',');
            string unitvalue = dt.Rows[0][2].ToString();
            unitdata = unitvalue.Split(',');
            // Column 2 of the first two result rows is used as a base-unit stock and column 3 as a
            // per-base-unit value; row 0 feeds balneg and row 1 feeds balpos. Both rows are
            // reduced by the same saleqty.
            dt_bal=db.calcsalestk(item_id, location, Home.fyid);
            double baseunit = Convert.ToDouble(dt_bal.Rows[0][2]) - Convert.ToDouble(saleqty);
            double baseunit1 = Convert.ToDouble(dt_bal.Rows[1][2])  - Convert.ToDouble(saleqty);
            stkposprefix = stkprefix = "";
            if (baseunit < 0)
            {
                baseunit *= -1;
                stkprefix = "-";
            }
            if (baseunit1 < 0)
            {
                baseunit1 *= -1;
                stkposprefix = "-";
            }
            
            baltmp= balpos = "";
            int j = 0;
            // Units whose Type is not "S" are split across the whole unitdata list; a Type "S"
            // unit is shown as one figure in its own symbol.
            if (Convert.ToString(dt.Rows[0][4]) != "S")
            {
                foreach (string value in unitdata)
                {
                    if (value == null)
                    {
                        avg = double.Parse(unitdata[j - 1]);
                        break;
                    }
                    if (baseunit >= float.Parse(value))
                    {
                        baltmp = Convert.ToString(baseunit / double.Parse(value));
                        double baseunit2 = baseunit % double.Parse(value);

                        double baseunit3 = baseunit2 / double.Parse(value);
                        // The count is formatted with N0, a rounded whole number with group
                        // separators. Later parts are joined with "-", so 30 with unitdata "12,1"
                        // and symbols "box,pc" gives "2 box-6 pc".
                        baltmp = string.Format("{0:N0}", double.Parse(baltmp) - baseunit3);
                        baseunit = baseunit2;

                        String at = unitids[j];

                        if (j == 0 || balneg == "")
                        {
                            balneg = balneg + baltmp + " " + at;
                        }
                        else
                        {
                            balneg = balneg + "-" + baltmp + " " + at;
                        }
                    }

                    #region +ive values
                    if (baseunit1 >= float.Parse(value))
                    {
                        baltmp1 = Convert.ToString(baseunit1 / double.Parse(value));
                        double baseunit12 = baseunit1 % double.Parse(value);

                        double baseunit13 = baseunit12 / double.Parse(value);
                        baltmp1 = string.Format("{0:N0}", double.Parse(baltmp1) - baseunit13);
                        baseunit1 = baseunit12;

                        String atp = unitids[j];

                        if (j == 0 || balpos == "")
                        {
                            balpos = balpos + baltmp1 + " " + atp;
                        }
                        else
                        {
                            balpos = balpos + "-" + baltmp1 + " " + atp;
                        }
                    }
                    #endregion
                    j++;
                }
                if (avg == 0)
                {
                    avg = double.Parse(unitdata[j - 1]);
                }
            }
            else
            {
                // Single-unit case: the base quantity is divided by the unit's value column and
                // followed by its symbol, with no splitting.
                avg = double.Parse(unitdata[0]);
                double baseunit2 = baseunit / Convert.ToDouble(dt.Rows[0][5]);
                balneg = baseunit2.ToString() + " " + dt.Rows[0][1].ToString();
                baseunit2 = baseunit1 / Convert.ToDouble(dt.Rows[0][5]);
                balpos = baseunit2.ToString() + " " + dt.Rows[0][1].ToString();
            }
            // An empty result becomes "0" plus the unit symbol, and a negative balance gets "-" in
            // front, as in closingstk.
            if (balneg == "")
            {
                balneg = "0 " + dt.Rows[0][1];
            }
            if (balpos == "")
            {
                balpos = "0 " + dt.Rows[0][1];
            }
            if (stkprefix != "")
            {
                balneg = stkprefix + balneg;
            }
            if (stkposprefix != "")
            {
                balpos = stkposprefix + balpos;
            }

            double totpamt = 0;
            double baseunitvalue;
            totpamt = 0;
            baseunitvalue = (Convert.ToDouble(dt_bal.Rows[0][2]) - Convert.ToDouble(saleqty)) * Convert.ToDouble(dt_bal.Rows[0][3]) ;
            // Row 0's figures are written to location 1, whatever location was passed. The value
            // column is the new base quantity times the row's per-base-unit value. In the
            // "MM/dd/yyyy" format the "/" is replaced by the current culture's date separator.
            qry = "update Tbl_itembalance set Stock='" + balneg + "',stkinbaseunt ='" + (Convert.ToDouble(dt_bal.Rows[0][2]) - Convert.ToDouble(saleqty)) + "',value ='" + baseunitvalue + "' ,ModifiedDate='" + System.DateTime.Now.ToString("MM/dd/yyyy") + "' where Itemid='" + item_id + "' and Location='1'";
            dl.excQry(qry);

            totpamt = 0;
            baseunitvalue = (Convert.ToDouble(dt_bal.Rows[1][2]) - Convert.ToDouble(saleqty)) * Convert.ToDouble(dt_bal.Rows[1][3]);
            // Row 1's figures are written to the location that was passed.
            qry = "update Tbl_itembalance set Stock='" + balpos + "',stkinbaseunt ='" + (Convert.ToDouble(dt_bal.Rows[1][2]) - Convert.ToDouble(saleqty)) + "',value ='" + baseunitvalue + "' ,ModifiedDate='" + System.DateTime.Now.ToString("MM/dd/yyyy") + "' where Itemid='" + item_id + "' and Location='" + location + "'";
            dl.excQry(qry);
            
        }


        /// <summary>
        /// Works out two balances for an item at a location and leaves them in Home: the first set
        /// in balstk, staticbaseunitqty, staticitemavgvalue, staticitemvalue, staticavgval and
        /// staticbaseqty, and the second in the matching fields ending in 1. Both sets are split
        /// into units with the item's unitdata and unitsymboldata, like tmpclosingstk.
        /// </summary>
        public void closingstk(int item_id, int location)
        {
            string qtyow = "";
            string stk = "";
            string[] bunitvalue = new string[10];
            string[] unitids = new string[10];
            DataTable dt_bal = new DataTable();
            qry = "select distinct a.unit,b.unitSymbol,b.unitdata,b.unitsymboldata  from tbl_item_master as a join tbl_unit as b on a.unit=b.UnitId  where a.id='" + item_id + "'";
            dt_bal=dl.dts(qry);
            if (dt_bal.Rows.Count == 0)
            {
                qry = "select distinct unitid,unitSymbol,unitdata,unitsymboldata  from  tbl_unit   where UnitId='" + Home.itemiddd + "'";
                dt_bal = dl.dts(qry);
            }
             double avg=0; 
             double avgval=0;
            int unit = Convert.ToInt32(dt_bal.Rows[0][0]);
            int baseunitid = unit;
            string cc = dt_bal.Rows[0][3].ToString();
            unitids = cc.Split(',');
            string unitvalue = dt_bal.Rows[0][2].ToString();
            bunitvalue = unitvalue.Split(',');
            DataTable dt = new DataTable();
            // Columns 0 to 2 of the first row are used as a divisor quantity, a base-unit balance
            // and a cost total for the first set; columns 3 to 5 play the same parts for the
            // second set.
            dt=dl.calcpqtytotqty(item_id, Home.fyid, location);
            avgval = double.Parse(dt.Rows[0][0].ToString());
            double baseunit = double.Parse(dt.Rows[0][1].ToString());
            qtyow = stk = "";
            Home.staticbaseunitqty = baseunit;
            double staticbaseunitval = baseunit;
            string stkprefix = "";
            if (baseunit < 0)
            {
                baseunit *= -1;
                stkprefix = "-";
            }
            qtyow = stk = "";
            int j = 0;
            // Split.Split never returns null entries, so the null check does not end this loop;
            // avg is taken after the loop from the last unitdata value instead.
            foreach (string value in bunitvalue)
            {
                if (value == null)
                {
                    avg = double.Parse(bunitvalue[j - 1]);
                    break;
                }
                if (baseunit >= float.Parse(value))
                {
                    qtyow = Convert.ToString(baseunit / double.Parse(value));
                    double baseunit2 = baseunit % double.Parse(value);

                    double baseunit3 = baseunit2 / double.Parse(value);
                    qtyow = string.Format("{0:N0}", double.Parse(qtyow) - baseunit3);
                    baseunit = baseunit2;

                    String a = unitids[j];

                    if (j == 0 || stk == "")
                    {
                        stk = stk + qtyow + " " + a;
                    }
                    else
                    {
                        stk = stk + "-" + qtyow + " " + a;
                    }

                }
                j++;
            }

             if (avg == 0)
             {
                 avg = double.Parse(bunitvalue[j-1]);
             }
             // Average cost = cost total / divisor quantity * last unit value. The result is
             // rounded by formatting with N12 and parsing back, and double.Parse accepts the group
             // separators that N adds. With 1200 over 100 and a last value of 1 the average is 12;
             // a balance of 40 then gives a value of 480, and a first unit value of 12 gives
             // staticavgval 144.
             double avgbasecost = double.Parse(dt.Rows[0][2].ToString());
            if (avgval != 0)
            {
                Home.staticitemavgvalue = double.Parse(string.Format("{0:N12}", Convert.ToDecimal(avgbasecost / avgval * avg)));
                Home.staticitemvalue = double.Parse(string.Format("{0:N6}", Convert.ToDecimal(staticbaseunitval * Home.staticitemavgvalue / avg)));
                Home.staticavgval = double.Parse(bunitvalue[0]) * Home.staticitemavgvalue;
            }
            else
            {
                Home.staticitemavgvalue = 0.0;
                Home.staticitemvalue = 0.0;
                Home.staticavgval = 0;
            }
            // staticbaseqty receives the divisor quantity, not the balance.
            Home.staticbaseqty = avgval;
            if (stk == "")
            {
                stk = "0 " + dt_bal.Rows[0][1];
            }
            if (stkprefix != "")
            {
                stk = stkprefix + stk;
            }
            Home.balstk = stk;
            // Second set, same steps. avg keeps the value from the first pass, so the avg == 0
            // guard below does not change it.
            avgval = double.Parse(dt.Rows[0][3].ToString());
            baseunit = double.Parse(dt.Rows[0][4].ToString());
            qtyow = stk = "";
            Home.staticbaseunitqty1 = baseunit;
            staticbaseunitval = baseunit;
            stkprefix = "";
            if (baseunit < 0)
            {
                baseunit *= -1;
                stkprefix = "-";
            }
            qtyow = stk = "";
            j = 0;
            foreach (string value in bunitvalue)
            {
                if (value == null)
                {
                    avg = double.Parse(bunitvalue[j - 1]);
                    break;
                }
                if (baseunit >= float.Parse(value))
                {
                    qtyow = Convert.ToString(baseunit / double.Parse(value));
                    double baseunit2 = baseunit % float.Parse(value);

                    double baseunit3 = baseunit2 / double.Parse(value);
                    qtyow = string.Format("{0:N0}", double.Parse(qtyow) - baseunit3);
                    baseunit = baseunit2;

                    
                    String a = unitids[j];

                    if (j == 0 || stk == "")
                    {
                        stk = stk + qtyow + " " + a;
                    }
                    else
                    {
                        stk = stk + "-" + qtyow + " " + a;
                    }
                    
                }
                j++;
            }
             if (avg == 0)
             {
                 avg = double.Parse(bunitvalue[j-1]);
             }
            avgbasecost= double.Parse(dt.Rows[0][5].ToString());
            if (avgval != 0)
            {
                Home.staticitemavgvalue1 = double.Parse(string.Format("{0:N12}", avgbasecost / avgval * avg));
                Home.staticitemvalue1 = double.Parse(string.Format("{0:N6}", staticbaseunitval * Home.staticitemavgvalue1 / avg));
                Home.staticavgval1 = double.Parse(bunitvalue[0]) * Home.staticitemavgvalue1;
            }
            else
            {
                Home.staticitemavgvalue1 = 0.0;
                Home.staticitemvalue1 = 0.0;
                Home.staticavgval1 = 0;
            }
            Home.staticbaseqty1 = avgval;
            if (stk == "")
            {
                stk = "0 " + dt_bal.Rows[0][1];
            }
            if (stkprefix != "")
            {
                stk = stkprefix + stk;
            }
            Home.balstk1 = stk;
            
        }

        /// <summary>
        /// Top of the item's unit chain: starting from the item's unit it follows parentId until a
        /// unit is its own parent. Unlike the stock methods, it does not fall back to
        /// Home.itemiddd.
        /// </summary>
        public int baseunit(int item_id)
        {
            this.qry = "select unit from tbl_item_master where id='" + item_id + "'";
            int unit = this.dl.intscalar(this.qry);
            int oldunit = 0;
            do
            {
                oldunit = unit;
                this.qry = "select parentId  from tbl_unit where unitid='" + oldunit + "'";
                unit = this.dl.intscalar(this.qry);
                if (unit == oldunit)
                {
                    break;
                }
            }
            while (unit != oldunit);

            return unit;
        }

        /// <summary>
        /// Price of one unitid of an item. Returns 0 when itemid or unitid is 0. It looks first for
        /// a customer-type price in tbl_cust_saleprice, vatex when saletyp is empty and vatincl
        /// otherwise, and then for the cust_type '2' price. Only when both give 0 does it derive a
        /// price from the item master cost scaled by the unit ratio. When ps is "P" both table
        /// prices are forced to 0, so purchases always take the cost path with Landing_cost.
        /// </summary>
        public float calcunitprice(int unitid, int itemid, string saletyp, int custtyp, string ps, string barcode)
        {
            float unitqty = 0f;
            float unitpay = 0f;
            if ((itemid != 0) && (unitid != 0))
            {
                // Single quotes in the barcode are doubled so it matches as literal text; a null
                // barcode concatenates as an empty string.
                string safebarcode = barcode == null ? barcode : barcode.Replace("'", "''");
                if (saletyp == "")
                {
                    this.qry = "select vatex from tbl_cust_saleprice where  (item_id='" + itemid + "' and unit ='" + unitid + "' and cust_type='" + custtyp + "' and barcode ='" + safebarcode + "') or (item_id='" + itemid + "' and unit ='" + unitid + "' and cust_type='" + custtyp + "') ";
                }
                else
                {
                    this.qry = "select vatincl from tbl_cust_saleprice where  (item_id='" + itemid + "' and unit ='" + unitid + "' and cust_type='" + custtyp + "' and barcode ='" + safebarcode + "') or (item_id='" + itemid + "' and unit ='" + unitid + "' and cust_type='" + custtyp + "')";
                }
                string str = this.dl.excScalar(this.qry);
                // An empty query result is treated as 0.
                if ((str == "") || (ps == "P"))
                {
                    str = "0";
                }
                unitpay = float.Parse(str);
                if (unitpay == 0f)
                {
                    if (saletyp == "")
                    {
                        this.qry = "select vatex from tbl_cust_saleprice where cust_type='2' and ((item_id='" + itemid + "' and unit ='" + unitid + "' and barcode ='" + safebarcode + "') or (item_id='" + itemid + "' and unit ='" + unitid + "' ))";
                    }
                    else
                    {
                        this.qry = "select vatincl from tbl_cust_saleprice where cust_type='2' and ((item_id='" + itemid + "' and unit ='" + unitid + "' and barcode ='" + safebarcode + "') or (item_id='" + itemid + "' and unit ='" + unitid + "' ))";
                    }
                    str = this.dl.excScalar(this.qry);
                    if ((str == "") || (ps == "P"))
                    {
                        str = "0";
                    }
                }
                // The result is read again here because str may have come from the cust_type '2'
                // lookup.
                unitpay = float.Parse(str);
                if (unitpay == 0f)
                {
                    float itempurcost;
                    int baseunitid;
                    float unitprice;
                    float unitvalue;
                    Boolean itemunitid;
                    // Cost base: Landing_cost for purchases, otherwise the item's VAT-exclusive or
                    // VAT-inclusive price, following saletyp as the table lookups did.
                    if (ps == "P")
                    {
                        this.qry = "select Landing_cost from tbl_item_master where  id='" + itemid + "' ";
                        itempurcost = float.Parse(this.dl.excScalar(this.qry));
                    }
                    else if (saletyp == "")
                    {
                        this.qry = "select vatexcl from tbl_item_master where  id='" + itemid + "' ";
                        itempurcost = float.Parse(this.dl.excScalar(this.qry));
                    }
                    else
                    {
                        this.qry = "select vatincl from tbl_item_master where  id='" + itemid + "' ";
                        itempurcost = float.Parse(this.dl.excScalar(this.qry));
                    }

                    this.qry = "select unitid,value,type from tbl_unit where unitid=(select unit from tbl_item_master where id='" + itemid + "') ";
                    dt = dl.dts(qry);
                    baseunitid = Convert.ToInt32(dt.Rows[0][0].ToString());
                    if (Convert.ToString(dt.Rows[0][1]).Equals("S"))
                    {
                        unitprice = float.Parse(dt.Rows[0][2].ToString());
                    }
                    else
                    {
                        unitprice = 0f;
                        itemunitid = false;
                        // Multiplies the Value of each unit from the item's unit upward, including
                        // the first unit whose Type is "S", where the loop stops. An item unit of
                        // value 12 under an "S" unit of value 1 gives unitprice 12. The chain must
                        // reach an "S" unit for the loop to end.
                        do
                        {
                            this.qry = "select distinct UnitId,unitName,unitSymbol,parentId,Value,Type from tbl_unit where UnitId='" + baseunitid + "'";
                            dt = dl.dts(qry);
                            unitqty = float.Parse(dt.Rows[0][4].ToString());
                            if (Convert.ToString(dt.Rows[0][5]).Equals("S"))
                            {
                                itemunitid=true;
                            }
                            else
                            {
                                baseunitid = Convert.ToInt32(dt.Rows[0][3].ToString());
                                unitqty = float.Parse(dt.Rows[0][4].ToString());
                            }
                            if (unitprice == 0f)
                            {
                                unitprice = unitqty;
                            }
                            else
                            {
                                unitprice *= unitqty;
                            }
                        }
                        while (itemunitid==false);
                    }
                    this.qry = "select distinct UnitId,unitName,unitSymbol,parentId,Value,Type from tbl_unit where UnitId='" + unitid + "'";
                    dt = dl.dts(qry);
                    unit_id = Convert.ToString(dt.Rows[0][0]);
                    // Price = cost / unitprice * the requested unit's ratio. An "S" unit uses its
                    // own value; any other unit uses the same chain product as above. With cost
                    // 120 and unitprice 12, an "S" unit of value 1 prices at 10, and the item's
                    // own unit (ratio 12) prices at 120.
                    if (Convert.ToString(dt.Rows[0][5]).Equals("S"))
                    {
                        unitqty = float.Parse(dt.Rows[0][4].ToString());
                        unitpay = itempurcost / unitprice;
                        unitpay *= unitqty;
                    }
                    else
                    {
                        unitvalue = 0f;
                        itemunitid = false;
                        do
                        {
                            this.qry = "select distinct UnitId,unitName,unitSymbol,parentId,Value,Type from tbl_unit where UnitId='" + unitid + "'";
                            dt = dl.dts(qry);
                            unitqty = float.Parse(dt.Rows[0][4].ToString());
                            if (Convert.ToString(dt.Rows[0][5]).Equals("S"))
                            {
                                itemunitid = true;
                            }
                            else
                            {
                                unitid = Convert.ToInt32(dt.Rows[0][3].ToString());
                                unitqty = float.Parse(dt.Rows[0][4].ToString());
                            }
                            if (unitvalue == 0f)
                            {
                                unitvalue = unitqty;
                            }
                            else
                            {
                                unitvalue *= unitqty;
                            }
                        }
                        while (itemunitid == false);
                        unitpay = itempurcost / unitprice;
                        unitpay *= unitvalue;
                    }
                }
            }
            return unitpay;
        }
    }
}
