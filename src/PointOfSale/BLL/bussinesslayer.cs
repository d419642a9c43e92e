/*
 * Passes point-of-sale requests for items, vouchers, accounts, sales, purchase returns, ledgers
 * and bill sundries straight through to a Datalayer instance. Query methods store the returned
 * DataTable in the shared field dt and hand it back. Insert and delete methods convert the data
 * layer's object result to an int and return it boxed as object. calcsalestk is the one method
 * that builds its own SQL text, which it runs through the data layer's dts method. No call depends
 * on another having run first; the fields only hold whatever the last call produced.
 */
using System;
using System.Linq;

using System.Data;
using PointofSale.DAL;

namespace PointofSale.BLL
{
    class bussinesslayer
    {
        /// <summary>
        /// Holds the table from the most recent query call. Each call assigns a new reference, so a
        /// caller keeps the table it was given even after later calls replace this field.
        /// </summary>
        DataTable dt = new DataTable();

        /// <summary>
        /// One Datalayer is created with each bussinesslayer, and every method in the class goes
        /// through it.
        /// </summary>
        Datalayer db = new Datalayer();

        /// <summary>
        /// Query text built by calcsalestk; no other method sets it.
        /// </summary>
        string qry;
        /// <summary>
        /// Result of calcsalestk, kept apart from dt so stock lookups leave the last query table in
        /// dt untouched.
        /// </summary>
        DataTable dtdata = new DataTable();

        public DataTable select_item_data(string name, int _id, int _cnt, int _flg)
        {
            // The four arguments are forwarded unchanged, so the meaning of _cnt and _flg as
            // selectors is decided inside Datalayer.
            dt = db.select_item_data(name, _id, _cnt,_flg);
            return dt;
        }

        public DataTable select_voucherentry(string flg, string fromdate, string todate, string custid, string vch, string narratn, int location, int dayid, string invno)
        {
            dt = db.select_voucherentry(flg, fromdate, todate, custid, vch, narratn,location,dayid,invno);
            return dt;
        }

        public object create_account(string _name, string _alias, string _print, int _grp, double _op_bal, string _dr_cr, double _prev_bal, string _dr_cr1, string adrs, string tel, string fax, string mob, string email, string tin, string ac_no, int c_id, string state, string cust_vend, string bank, string ifsc, string branch, int cnt, int pid, int fyid, float crlimit, int crpriod, string deactivate,string dates)
        {
            int c = 0;
            // Convert.ToInt32 turns a null result into 0 and throws FormatException on a
            // non-numeric string. The count or id the data layer reports comes back boxed as
            // object.
            c = Convert.ToInt32(db.create_account(_name, _alias, _name, _grp, _op_bal, _dr_cr, _prev_bal, _dr_cr1, adrs, tel, fax, mob, email, tin, ac_no, c_id, state, cust_vend, bank, ifsc, branch, cnt, pid, fyid, crlimit, crpriod, deactivate,dates));
            return c;
        }

        public DataTable search_product(string pname, string pcode, string barcode, string grp, string company, string category, string sub_category, int flg, string altbarcode, int fyid)
        {
            dt = db.search_product(pname, pcode, barcode, grp, company, category, sub_category, flg, altbarcode, fyid);
            return dt;
        }

        public object insert_sale_data(int voucher_seriesid, string vch_no, int party_id, int item_id, float qty, int unit, float price, float amount, string invoice_date, string dates, string sale_type, int tax_cat, float tax_amnt, string batch, string exp_date, float main_qty, string main_unit, float sub_qty, string sub_unit, int location, float disc, float discamount, string narration, string cancelsts, string flg, int transid, float netval, float netamnt, float totdisc, float totdiscamnt, float frightcharge, int paymode, int cnt, string pno, string enabldisc, string enablebillsundry, float billsundrtamnt, int transaction_id, float totnetamnt, int salesman, string refno, float paid, float bal, int cdays, float amntpaid, int fyid, int dayid, int userid, string ordertype, string androidsts, int driverid, int shiftid, int returnid, int counter, string deliveryaddress, string vehicle, string againstno, float itemlevy, float levy, string descr, string delno, string deldate, string patient, string doctor ,float roundoff,string mdate)
        {
            int c = 0;
            // Same conversion as in create_account. A null result gives 0, so callers cannot tell
            // a null result from a zero one.
            c = Convert.ToInt32(db.insert_sale_data(voucher_seriesid, vch_no, party_id, item_id, qty, unit, price, amount, invoice_date, dates, sale_type, tax_cat, tax_amnt, batch, exp_date, main_qty, main_unit, sub_qty, sub_unit, location, disc, discamount, narration, cancelsts, flg, transid, netval, netamnt, totdisc, totdiscamnt, frightcharge, paymode, cnt, pno, enabldisc, enablebillsundry, billsundrtamnt, transaction_id, totnetamnt, salesman, refno, paid, bal, cdays, amntpaid, fyid, dayid, userid, ordertype, androidsts, driverid, shiftid, returnid, counter, deliveryaddress, vehicle, againstno, itemlevy, levy, descr, delno, deldate, patient, doctor,roundoff,mdate));
            return c;
        }

        public object insert_transactions(string vch_typ, int vch_series, string vch_no, int ac_id, string dr_cr, float amount, string narration, int grp, int primary_grp, string dates, int trans_id, string sts, int fyid)
        {
            int c = 0;
            // Posts one ledger line per call. Balanced entries need a separate call for each dr_cr
            // side, made by the caller.
            c = Convert.ToInt32(db.insert_transactions(vch_typ, vch_series, vch_no, ac_id, dr_cr, amount, narration, grp, primary_grp, dates, trans_id, sts, fyid));
            return c;
        }

        public object insert_purchasereturn_data(int voucher_seriesid, string vch_no, int party_id, int item_id, float qty, int unit, float price, float amount, string invoice_date, string dates, string sale_type, int tax_cat, float tax_amnt, int location, string narration, string cancelsts, string flg, int transid, float netamnt, int paymode, int cnt, string prno, int transaction_id, float totnetamnt, string newflg, int salesman, float mqty, float paidamnt, string invid, int fyid)
        {
            int c = 0;
            // Result handling matches insert_sale_data: a null result becomes 0 and non-numeric
            // text throws.
            c = Convert.ToInt32(db.insert_purchasereturn_data(voucher_seriesid, vch_no, party_id, item_id, qty, unit, price, amount, invoice_date, dates, sale_type, tax_cat, tax_amnt, location, narration, cancelsts, flg, transid, netamnt, paymode, cnt, prno, transaction_id, totnetamnt, newflg, salesman, mqty, paidamnt, invid, fyid));
            return c;
        }

        public DataTable select_ledgers(int _c_id, int _cnt, int _id, string name)
        {
            dt = db.select_ledgers(_c_id, _cnt, _id,name);
            return dt;
        }

       
        public DataTable search_sale(string billno, string cust, string paymode, string employee, string from, string to, string flg, int sno, string refno, int location, int counter,int series)
        {
            // All filters are passed as given, including empty strings, and the data layer decides
            // how each one narrows the search.
            dt = db.search_sale(billno, cust, paymode, employee, from, to, flg, sno, refno, location, counter, series);
            return dt;
        }

        public DataTable search_salesreturn(string billno, string cust, string paymode, string from, string to, string flg, int srno, string salesman, int location)
        {
            dt = db.search_salesreturn(billno, cust, paymode, from, to, flg, srno,salesman,location);
            return dt;
        }

        public object delete_purchasedata(int transid, string flg)
        {
            int c = 0;
            // transid selects the purchase to remove; flg is forwarded for the data layer to
            // interpret.
            c=Convert.ToInt32(db.delete_purchasedata(transid,flg));
            return c;
        }

        public object insert_billsundry(string billno, int name, float amnt, string p_s, string flg, int transactionid)
        {
            int c = 0;
            // Writes one bill sundry charge, and transactionid ties it to its parent transaction.
            c= Convert.ToInt32(db.insert_billsundry(billno, name, amnt, p_s, flg, transactionid));
            return c;
        }

        public DataTable select_billsundry(int billno, string p_s, string flg)
        {
            // Here billno is an int, although insert_billsundry takes it as a string. The data
            // layer handles the match.
            dt = db.select_billsundry(billno,p_s,flg);
            return dt;
        }

        public DataTable calcsalestk(int item, int location,int fyid)
        {
            // Fetches balance rows for the item in location 1 and the requested location, sorted
            // by Location. For example, item 5, location 3, fyid 2 gives the row for location 1
            // first, then the row for 3. If location is 1, only location 1 rows come back.
            qry = "select Location,avgcostunit,stkinbaseunt,Avg_cost  from Tbl_itembalance where Itemid ='" + item + "' and(Location =1 or Location='" + location + "') and fyid='" + fyid + "' order by Location";
           
            // The query runs through db.dts, and the table it returns replaces the previous one in
            // dtdata.
            dtdata = db.dts(qry);
            return dtdata;
        }
    }
}
