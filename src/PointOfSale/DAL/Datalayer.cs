/*
 * A data-access layer for a point-of-sale client that runs SQL Server commands through one shared
 * SqlConnection and hands results back as scalars, readers, row counts or DataTables. Every method
 * first calls opens(), which closes the connection if it is open and then reopens it. Most methods
 * close the connection again after their command runs; byReader leaves it open for the returned
 * reader. The raw-text helpers run whatever SQL string they are given, while the stored-procedure
 * wrappers map their arguments onto named parameters. When a call fails, the error is shown in a
 * MessageBox, and each method decides whether to swallow it and return a default or rethrow it.
 */
using System;
using System.Linq;
using System.Data.SqlClient;
using System.Data;
using System.Windows.Forms;

namespace PointofSale.DAL
{
    /// <summary>
    /// Holds per-instance state in the connection and the cmd field, and every method overwrites
    /// that state. One instance should therefore serve one call at a time, and calls on it should
    /// not overlap or run from several threads.
    /// </summary>
    public class Datalayer
    {
        /// <summary>
        /// The connection is built once per instance from Login.dbcon and reused by every method.
        /// Its state at any moment depends on which method ran last: byReader leaves it open, and a
        /// method that threw before its Close also leaves it open.
        /// </summary>
        SqlConnection con = new SqlConnection(Login.dbcon);

        /// <summary>
        /// Closing before opening means opens() never throws for an already-open connection, so
        /// each method can run after any earlier one, including one that failed before closing. The
        /// close also ends any SqlDataReader still open on this connection.
        /// </summary>
        public void opens()
        {
            // Without this close, SqlConnection.Open on an open connection throws
            // InvalidOperationException, so any call after a failed one would fail too.
            if (con.State == ConnectionState.Open) con.Close();
            con.Open();
        }

        #region function

        /// <summary>
        /// Shared command field that each text and stored-procedure method replaces with a new
        /// SqlCommand. byReader declares its own local cmd, which hides this field.
        /// </summary>
        SqlCommand cmd;
        /// <summary>
        /// Runs s as raw SQL text and converts the first column of the first row to int. If there
        /// are no rows, ExecuteScalar returns null and Convert.ToInt32(null) gives 0. If the value
        /// is DBNull, the conversion throws, the message is shown, and 0 is returned. A failure
        /// therefore looks the same as a real count of zero.
        /// </summary>
        public int intscalar(string s)
        {
            int c = 0;
            try
            {
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = s;
                opens();
                // Convert.ToInt32 also accepts decimal and string values. Decimals use banker's
                // rounding, so 2.5 becomes 2 and 3.5 becomes 4.
                c = Convert.ToInt32(cmd.ExecuteScalar());
                // This close is skipped when an exception is thrown. The connection then stays
                // open until the next opens() closes it.
                con.Close();
            }
            catch (Exception e)
            {
                // The exception is only displayed. Execution falls through and returns the current
                // c, which is still 0 when the conversion or command failed.
                MessageBox.Show(e.ToString());
            }
            return c;
        }

        /// <summary>
        /// Works like intscalar but returns the first column of the first row as text. No rows
        /// (null) and a SQL NULL (DBNull) both come back as "", so callers cannot tell them apart
        /// from a real empty string. A failure also returns "" after the message.
        /// </summary>
        public string excScalar(string s)
        {
            string c = "";
            try
            {
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = s;
                opens();
                c = Convert.ToString(cmd.ExecuteScalar());
                con.Close();
            }
            catch (Exception e)
            {
                MessageBox.Show(e.ToString());
            }
            return c;
        }

        /// <summary>
        /// Opens the connection, runs the query, and returns a live SqlDataReader without closing
        /// anything. The reader stays usable only until the next call on this instance, because
        /// that call's opens() closes the connection under it. On failure the message is shown and
        /// null is returned, so callers must check for null before reading.
        /// </summary>
        public SqlDataReader byReader(string query)
        {
            SqlDataReader reader = null;
            try
            {
                opens();
                SqlCommand cmd = new SqlCommand(query, con);
                // The reader is created with the default CommandBehavior. Disposing it leaves the
                // connection open, and the connection is closed only by a later opens() or by
                // disposing this object's connection.
                reader = cmd.ExecuteReader();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
            return reader;
        }

        /// <summary>
        /// Runs s as a non-query and returns ExecuteNonQuery's row count. That count is -1 for
        /// statements that report no affected rows, such as DDL or batches under SET NOCOUNT ON. A
        /// failure shows the error and returns 0, the same value as a statement that matched no
        /// rows.
        /// </summary>
        public int excQry(string s)
        {
            int c = 0;
            try
            {
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = s;
                opens();
                c = cmd.ExecuteNonQuery();
                con.Close();
            }
            catch (Exception e)
            {
                MessageBox.Show(e.ToString());
            }
            return c;
        }

        /// <summary>
        /// Fills a new DataTable from raw SQL. Unlike the other text helpers it has no try/catch,
        /// so a SQL error reaches the caller and the connection stays open until the next opens().
        /// </summary>
        public DataTable dts(string q)
        {
            opens();
            SqlDataAdapter da = new SqlDataAdapter(q, con);
            DataTable dt = new DataTable();
            // Because opens() already opened the connection, Fill leaves it open after filling.
            // The explicit Close on the next line is what returns it to the closed state.
            da.Fill(dt);
            con.Close();
            return dt;
        }

        #endregion

        #region stored-procedure

        /// <summary>
        /// Runs the select_voucherentry procedure and returns its rows. The date arguments are
        /// passed as strings, so SQL Server converts them using the server's date rules. The
        /// counter argument is sent under the name "location". There is no try/catch, so errors
        /// reach the caller.
        /// </summary>
        public DataTable select_voucherentry(string flg, string fromdate, string todate, string custid, string vch, string narratn,int counter,int dayid,string invno)
        {
            opens();
            cmd = new SqlCommand();
            cmd.Connection = con;
            cmd.CommandType = CommandType.StoredProcedure;
            // The square brackets quote the procedure name as a SQL identifier. Other methods here
            // pass names without brackets, and both forms resolve the same way for plain names.
            cmd.CommandText = "[select_voucherentry]";
            // AddWithValue infers each SQL type from the C# value: string becomes nvarchar and int
            // becomes int. A null string leaves the parameter value null, which SqlClient treats
            // as not supplied, so the procedure's default or a missing-parameter error applies.
            cmd.Parameters.AddWithValue("flg", flg);
            cmd.Parameters.AddWithValue("fromdate", fromdate);
            cmd.Parameters.AddWithValue("todate", todate);
            cmd.Parameters.AddWithValue("customerid", custid);
            cmd.Parameters.AddWithValue("vch", vch);
            cmd.Parameters.AddWithValue("nartn", narratn);
            cmd.Parameters.AddWithValue("location", counter);
            cmd.Parameters.AddWithValue("dayid", dayid);
            cmd.Parameters.AddWithValue("invno", invno);

            // The adapter's SelectCommand is this stored-procedure command. Fill runs it on the
            // already-open connection, and the table gets one column per result column.
            SqlDataAdapter da = new SqlDataAdapter(cmd);
            DataTable ds = new DataTable();
            da.Fill(ds);
            con.Close();
            return ds;
        }
        /// <summary>
        /// Sends name, id and flg to the procedure named on the next lines and returns its rows.
        /// _cid is not passed to the command. Errors are not caught.
        /// </summary>
        public DataTable select_item_data(string _name, int _id, int _cid, int _flg)
        {
            opens();
            cmd = new SqlCommand();
            cmd.Connection = con;
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "[select_item_date]";
            cmd.Parameters.AddWithValue("name", _name);
            cmd.Parameters.AddWithValue("id", _id);
            cmd.Parameters.AddWithValue("flg", _flg);

            SqlDataAdapter da = new SqlDataAdapter(cmd);
            DataTable ds = new DataTable();
            da.Fill(ds);
            con.Close();
            return ds;
        }
        /// <summary>
        /// Sends one account record to create_accounts and returns the affected-row count boxed as
        /// object, so callers unbox it with (int) or Convert.ToInt32. A failure is shown and 0 is
        /// returned without rethrowing, so callers see 0 both for a failed insert and for a
        /// procedure that changed no rows.
        /// </summary>
        public object create_account(string _name, string _alias, string _print, int _grp, double _op_bal, string _dr_cr, double _prev_bal, string _dr_cr1,
                                           string adrs,string tel,string fax,string mob,string email,string tin,string ac_no,int c_id,string state,string cust_vend,
                                           string bank,string ifsc,string branch,int _cnt,int pid,int fyid,float crlimit,int crpriod,string active,string dates)
        {
            int cmd_st = 0;
            try
            {
                opens();
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = "[create_accounts]";
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.AddWithValue("Name", _name);
                cmd.Parameters.AddWithValue("alias", _alias);
                cmd.Parameters.AddWithValue("print", _print);
                cmd.Parameters.AddWithValue("grp", _grp);
                cmd.Parameters.AddWithValue("op_bal", _op_bal);
                cmd.Parameters.AddWithValue("dr_cr", _dr_cr);
                cmd.Parameters.AddWithValue("prev_bal", _prev_bal);
                cmd.Parameters.AddWithValue("dr_cr1", _dr_cr1);
                cmd.Parameters.AddWithValue("adrs", adrs);
                cmd.Parameters.AddWithValue("tel", tel);
                cmd.Parameters.AddWithValue("fax", fax);
                cmd.Parameters.AddWithValue("mob", mob);
                cmd.Parameters.AddWithValue("email", email);
                cmd.Parameters.AddWithValue("tin", tin);
                cmd.Parameters.AddWithValue("ac_no", ac_no);
                cmd.Parameters.AddWithValue("c_id", c_id);
                cmd.Parameters.AddWithValue("state", state);
                cmd.Parameters.AddWithValue("cust_vend", cust_vend);
                cmd.Parameters.AddWithValue("bank", bank);
                cmd.Parameters.AddWithValue("ifsc", ifsc);
                cmd.Parameters.AddWithValue("branch", branch);
                // The procedure receives _cnt under the name flg, so its value selects whatever
                // mode the procedure branches on.
                cmd.Parameters.AddWithValue("flg",_cnt);
                cmd.Parameters.AddWithValue("pid", pid);
                cmd.Parameters.AddWithValue("fyid", fyid);
                // crlimit is a C# float and is therefore sent as SQL real. _op_bal and _prev_bal
                // are doubles and go as SQL float. A float keeps about seven significant digits,
                // so 123456.78f arrives as 123456.78125.
                cmd.Parameters.AddWithValue("crlimit", crlimit);
                cmd.Parameters.AddWithValue("crpriod", crpriod);
                cmd.Parameters.AddWithValue("active", active);
                cmd.Parameters.AddWithValue("dates", dates);
                cmd_st = cmd.ExecuteNonQuery();
                con.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
            return cmd_st;
        }
        /// <summary>
        /// Runs search_productpos with the given filters and returns matching rows. The sellrate
        /// and unit parameters are always sent as empty strings, so callers cannot filter on them
        /// through this method. Errors are not caught.
        /// </summary>
        public DataTable search_product(string pname, string pcode, string barcode, string grp, string company, string category, string sub_category, int flg,string altbarcode,int fyid)
        {
            opens();
            cmd = new SqlCommand();
            cmd.Connection = con;
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "[search_productpos]";
            cmd.Parameters.AddWithValue("pname", pname);
            cmd.Parameters.AddWithValue("pcode", pcode);
            cmd.Parameters.AddWithValue("barcode", barcode);
            cmd.Parameters.AddWithValue("grp", grp);
            cmd.Parameters.AddWithValue("company", company);
            cmd.Parameters.AddWithValue("category", category);
            cmd.Parameters.AddWithValue("sub_category", sub_category);
            cmd.Parameters.AddWithValue("flg", flg);
            cmd.Parameters.AddWithValue("altbarcode", altbarcode);
            // An empty string is a real value and not NULL. The procedure receives '' for sellrate
            // and unit on every call.
            cmd.Parameters.AddWithValue("sellrate", "");
            cmd.Parameters.AddWithValue("fyid", fyid);
            cmd.Parameters.AddWithValue("unit", "");

            SqlDataAdapter da = new SqlDataAdapter(cmd);
            DataTable ds = new DataTable();
            da.Fill(ds);
            con.Close();
            return ds;
        }
        /// <summary>
        /// Sends one invoice line per call to insert_sale_data. Each argument is bound under a
        /// fixed name, and several names differ from the C# argument names, so when adding or
        /// reordering arguments, match on the string given to AddWithValue.
        /// </summary>
        public object insert_sale_data(int voucher_seriesid, string vch_no, int party_id, int item_id, float qty, int unit, float price, float amount, string invoice_date, string dates,
                                       string sale_type, int tax_cat, float tax_amnt, string batch, string exp_date, float main_qty, string main_unit, float sub_qty, string sub_unit, 
                                       int location, float disc, float discamount, string narration, string cancelsts, string flg, int transid, float netval, float netamnt, float totdisc,
                                       float totdiscamnt, float fright, int paymode, int cnt, string pno, string enabledisc, string enablebillsundry, float billsundryamnt, int transaction_id, float totnetamnt,
                                       int salesman, string refno,float paid,float bal,int cdays,float amntpaid,int fyid,int dayid,int userid,string ordertype,string androidsts,int driverid,int shiftid,
                                       int returnid,int counter,string deliveryaddress,string vehicle,string againstno,float itemlevy,float levy,string descr,string delno,string deldate,string patient,
                                       string doctor,float roundoff,string mdate)
        {
            // The row count is boxed as object. A failed call shows the error and then rethrows
            // it, so a failed line is not mistaken for one the procedure skipped.
            int cmd_st = 0;
            try
            {
                opens();
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = "insert_sale_data";
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.AddWithValue("voucher_seriesid", voucher_seriesid);
                cmd.Parameters.AddWithValue("vch_no",vch_no);
                cmd.Parameters.AddWithValue("party_id", party_id);
                cmd.Parameters.AddWithValue("item_id", item_id);
                cmd.Parameters.AddWithValue("qty", qty);
                cmd.Parameters.AddWithValue("unit", unit);
                cmd.Parameters.AddWithValue("price", price);
                cmd.Parameters.AddWithValue("amount", amount);
                cmd.Parameters.AddWithValue("invoice_date", invoice_date);
                cmd.Parameters.AddWithValue("dates", dates);
                cmd.Parameters.AddWithValue("sale_type", sale_type);
                cmd.Parameters.AddWithValue("tax_cat", tax_cat);
                cmd.Parameters.AddWithValue("tax_amnt", tax_amnt);
                cmd.Parameters.AddWithValue("batch", batch);
                cmd.Parameters.AddWithValue("exp_date", exp_date);
                cmd.Parameters.AddWithValue("main_qty", main_qty);
                cmd.Parameters.AddWithValue("main_unit", main_unit);
                cmd.Parameters.AddWithValue("sub_qty", sub_qty);
                cmd.Parameters.AddWithValue("sub_unit", sub_unit);
                cmd.Parameters.AddWithValue("location", location);
                cmd.Parameters.AddWithValue("disc", disc);
                cmd.Parameters.AddWithValue("discamount", discamount);
                cmd.Parameters.AddWithValue("narration", narration);
                cmd.Parameters.AddWithValue("cancelsts", cancelsts);
                cmd.Parameters.AddWithValue("flg", flg);
                cmd.Parameters.AddWithValue("transid", transid);
                // Renamed bindings in this block: netval goes as netvalue, totdisc as totdiscper,
                // totdiscamnt as totdisc, and fright as frightcharge. totdisc and totdiscamnt
                // therefore land on the percent and amount parameters respectively.
                cmd.Parameters.AddWithValue("netvalue", netval);
                cmd.Parameters.AddWithValue("netamnt", netamnt);
                cmd.Parameters.AddWithValue("totdiscper", totdisc);
                cmd.Parameters.AddWithValue("totdisc", totdiscamnt);
                cmd.Parameters.AddWithValue("frightcharge", fright);
                cmd.Parameters.AddWithValue("paymode", paymode);
                // cnt is sent as slno and pno as sno, so the line's serial number and the string
                // sale number travel under these two names.
                cmd.Parameters.AddWithValue("slno", cnt);
                cmd.Parameters.AddWithValue("sno", pno);
                cmd.Parameters.AddWithValue("discenable", enabledisc);
                cmd.Parameters.AddWithValue("billsundryenable", enablebillsundry);
                cmd.Parameters.AddWithValue("billsundryamnt", billsundryamnt);
                cmd.Parameters.AddWithValue("transactionid", transaction_id);
                cmd.Parameters.AddWithValue("totnetamnt", totnetamnt);
                cmd.Parameters.AddWithValue("salesman", salesman);
                cmd.Parameters.AddWithValue("refno", refno);
                cmd.Parameters.AddWithValue("paid", paid);
                cmd.Parameters.AddWithValue("bal", bal);
                cmd.Parameters.AddWithValue("cdays", cdays);
                cmd.Parameters.AddWithValue("amntpaid", amntpaid);
                cmd.Parameters.AddWithValue("fyid", fyid);
                cmd.Parameters.AddWithValue("dayid", dayid);
                cmd.Parameters.AddWithValue("userid",userid);
                cmd.Parameters.AddWithValue("ordertype", ordertype);
                cmd.Parameters.AddWithValue("androidsts", androidsts);
                cmd.Parameters.AddWithValue("driverid", driverid);
                cmd.Parameters.AddWithValue("shiftid", shiftid);
                cmd.Parameters.AddWithValue("returnid", returnid);
                cmd.Parameters.AddWithValue("counter", counter);
                cmd.Parameters.AddWithValue("deliveryaddress", deliveryaddress);
                cmd.Parameters.AddWithValue("vehicle", vehicle);
                // againstno is sent under the name delievrynote, and the procedure must declare
                // that exact spelling. Further down, levy goes as totlevy and descr as descrp.
                cmd.Parameters.AddWithValue("delievrynote", againstno);
                cmd.Parameters.AddWithValue("itemlevy", itemlevy);
                cmd.Parameters.AddWithValue("totlevy", levy);
                cmd.Parameters.AddWithValue("descrp", descr);
                cmd.Parameters.AddWithValue("delno", delno);
                cmd.Parameters.AddWithValue("deldate", deldate);
                cmd.Parameters.AddWithValue("patient", patient);
                cmd.Parameters.AddWithValue("doctor", doctor);
                cmd.Parameters.AddWithValue("roundoff", roundoff);
                cmd.Parameters.AddWithValue("mdate", mdate);
                // The float quantities, prices and amounts above are all sent as SQL real, so each
                // carries about seven significant digits before the procedure stores it.
                cmd_st = cmd.ExecuteNonQuery();
                con.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
                throw;
            }
            return cmd_st;
        }
        /// <summary>
        /// Writes one ledger line per call. dr_cr marks the side, and the amount is sent as SQL
        /// real. A failure is shown and then rethrown, so a caller posting several lines for one
        /// voucher receives an exception to stop on.
        /// </summary>
        public object insert_transactions(string vch_typ, int vch_series, string vch_no, int ac_id,
                                            string dr_cr, float amount, string narration, int grp, int primary_grp,
                                            string dates, int trans_id, string sts,int fyid)
        {
            // cmd_st stays 0 if the command throws, but the rethrow below means callers never
            // receive that 0. They get either the procedure's row count or an exception.
            int cmd_st = 0;
            try
            {
                opens();
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = "insert_transactions";
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.AddWithValue("vch_typ", vch_typ);
                cmd.Parameters.AddWithValue("vch_series", vch_series);
                cmd.Parameters.AddWithValue("vch_no", vch_no);
                cmd.Parameters.AddWithValue("ac_id", ac_id);
                cmd.Parameters.AddWithValue("dr_cr", dr_cr);
                cmd.Parameters.AddWithValue("amount", amount);
                cmd.Parameters.AddWithValue("narration", narration);
                cmd.Parameters.AddWithValue("grp", grp);
                cmd.Parameters.AddWithValue("primary_grp", primary_grp);
                cmd.Parameters.AddWithValue("dates", dates);
                cmd.Parameters.AddWithValue("trans_id", trans_id);
                cmd.Parameters.AddWithValue("sts", sts);
                cmd.Parameters.AddWithValue("fyid", fyid);
                // ExecuteNonQuery returns the rows affected as counted by SQL Server, including
                // rows touched by statements inside the procedure unless it uses SET NOCOUNT ON,
                // in which case it returns -1.
                cmd_st = cmd.ExecuteNonQuery();
                con.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
                throw;
            }
            return cmd_st;
        }
        /// <summary>
        /// Sends one purchase-return line per call to insert_purchasereturn_data and returns the
        /// row count boxed as object. Like the sale insert, it shows and rethrows failures, so a
        /// caller looping over lines stops at the first failed one.
        /// </summary>
        public object insert_purchasereturn_data(int voucher_seriesid, string vch_no, int party_id, int item_id, float qty, int unit, float price, float amount, string invoice_date, string dates,
                                       string sale_type, int tax_cat, float tax_amnt, int location, string narration, string cancelsts, string flg, int transid, float netamnt, int paymode,
                                       int cnt, string prno, int transaction_id, float totnetamnt, string newflg, int salesman,float mqty,float paidamnt,string invid,int fyid)
        {
            int cmd_st = 0;
            try
            {
                opens();
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = "insert_purchasereturn_data";
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.AddWithValue("voucher_seriesid", voucher_seriesid);
                cmd.Parameters.AddWithValue("vch_no", vch_no);
                cmd.Parameters.AddWithValue("party_id", party_id);
                cmd.Parameters.AddWithValue("item_id", item_id);
                cmd.Parameters.AddWithValue("qty", qty);
                cmd.Parameters.AddWithValue("unit", unit);
                cmd.Parameters.AddWithValue("price", price);
                cmd.Parameters.AddWithValue("amount", amount);
                cmd.Parameters.AddWithValue("invoice_date", invoice_date);
                cmd.Parameters.AddWithValue("dates", dates);
                cmd.Parameters.AddWithValue("sale_type", sale_type);
                cmd.Parameters.AddWithValue("tax_cat", tax_cat);
                cmd.Parameters.AddWithValue("tax_amnt", tax_amnt);
                cmd.Parameters.AddWithValue("location", location);
                cmd.Parameters.AddWithValue("narration", narration);
                cmd.Parameters.AddWithValue("cancelsts", cancelsts);
                cmd.Parameters.AddWithValue("flg", flg);
                cmd.Parameters.AddWithValue("transid", transid);
                cmd.Parameters.AddWithValue("netamnt", netamnt);
                cmd.Parameters.AddWithValue("paymode", paymode);
                // cnt is sent as slno here as in the sale insert, while the return number goes
                // under its own name, prno.
                cmd.Parameters.AddWithValue("slno", cnt);
                cmd.Parameters.AddWithValue("prno", prno);
                cmd.Parameters.AddWithValue("transactionid", transaction_id);
                cmd.Parameters.AddWithValue("totnetamnt", totnetamnt);
                cmd.Parameters.AddWithValue("newflg", newflg);
                cmd.Parameters.AddWithValue("salesman", salesman);
                cmd.Parameters.AddWithValue("mqty", mqty);
                cmd.Parameters.AddWithValue("paidamnt", paidamnt);
                cmd.Parameters.AddWithValue("invid", invid);
                cmd.Parameters.AddWithValue("fyid", fyid);
                cmd_st = cmd.ExecuteNonQuery();
                con.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
                // The rethrow lets the exception escape with the connection still open. The next
                // opens() on this instance closes it before running anything else.
                throw;
            }
            return cmd_st;
        }
        /// <summary>
        /// Runs select_ledger and returns its rows. _cnt is sent as flg, so it picks the
        /// procedure's mode, while _c_id, _id and _name act as its inputs. Errors are not caught.
        /// </summary>
        public DataTable select_ledgers(int _c_id,int _cnt,int _id,string _name)
        {
            opens();
            cmd = new SqlCommand();
            cmd.Connection = con;
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "select_ledger";
            cmd.Parameters.AddWithValue("c_id",_c_id);
            cmd.Parameters.AddWithValue("flg",_cnt);
            cmd.Parameters.AddWithValue("id",_id);
            cmd.Parameters.AddWithValue("name",_name);

            SqlDataAdapter da = new SqlDataAdapter(cmd);
            DataTable ds = new DataTable();
            da.Fill(ds);
            con.Close();
            return ds;
        }
        /// <summary>
        /// Runs search_sale with the bill, customer, payment, employee and date filters and returns
        /// matching sales. Dates are sent as strings, pno is sent as sno, and location is sent as
        /// Location. Errors are not caught.
        /// </summary>
        public DataTable search_sale(string billno,string cust,string paymode,string employee,string from,string to,string flg,int pno,string refno,int location,int counter,int series)
        {
            opens();
            cmd = new SqlCommand();
            cmd.Connection = con;
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "search_sale";
            cmd.Parameters.AddWithValue("billno", billno);
            cmd.Parameters.AddWithValue("customer", cust);
            cmd.Parameters.AddWithValue("paymode", paymode);
            cmd.Parameters.AddWithValue("employee", employee);
            cmd.Parameters.AddWithValue("fromdate", from);
            cmd.Parameters.AddWithValue("todate", to);
            cmd.Parameters.AddWithValue("flg", flg);
            cmd.Parameters.AddWithValue("sno", pno);
            cmd.Parameters.AddWithValue("refno", refno);
            cmd.Parameters.AddWithValue("Location", location);
            cmd.Parameters.AddWithValue("counter", counter);
            cmd.Parameters.AddWithValue("series", series);

            SqlDataAdapter da = new SqlDataAdapter(cmd);
            DataTable ds = new DataTable();
            da.Fill(ds);
            con.Close();
            return ds;
        }
        /// <summary>
        /// Runs searchsalereturn and returns matching sales returns. The argument order differs
        /// from the parameter order, with salesman bound before the dates, but every value is bound
        /// by name. Errors are not caught.
        /// </summary>
        public DataTable search_salesreturn(string billno, string cust, string paymode,string from, string to, string flg, int srno,string salesman,int location)
        {
            opens();
            cmd = new SqlCommand();
            cmd.Connection = con;
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "[searchsalereturn]";
            cmd.Parameters.AddWithValue("billno", billno);
            cmd.Parameters.AddWithValue("customer", cust);
            cmd.Parameters.AddWithValue("paymode", paymode);
            cmd.Parameters.AddWithValue("salesman", salesman);
            cmd.Parameters.AddWithValue("fromdate", from);
            cmd.Parameters.AddWithValue("todate", to);
            cmd.Parameters.AddWithValue("flg", flg);
            cmd.Parameters.AddWithValue("srno", srno);
            cmd.Parameters.AddWithValue("location", location);
            SqlDataAdapter da = new SqlDataAdapter(cmd);
            DataTable ds = new DataTable();
            da.Fill(ds);
            con.Close();
            return ds;
        }
        /// <summary>
        /// Returns the bill-sundry rows for one bill from select_billsundry. billno is an int here,
        /// while insert_billsundry takes it as a string.
        /// </summary>
        public DataTable select_billsundry(int billno, string p_s, string flg)
        {
            opens();
            cmd = new SqlCommand();
            cmd.Connection = con;
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "[select_billsundry]";
            cmd.Parameters.AddWithValue("billno", billno);
            cmd.Parameters.AddWithValue("p_s", p_s);
            cmd.Parameters.AddWithValue("flg", flg);
            SqlDataAdapter da = new SqlDataAdapter(cmd);
            DataTable ds = new DataTable();
            da.Fill(ds);
            con.Close();
            return ds;
        }
        /// <summary>
        /// Runs the delete procedure for one transaction id in the mode given by flg and returns
        /// the affected-row count boxed as object. Failures are shown and swallowed, returning 0.
        /// </summary>
        public object delete_purchasedata(int _transactionid,string flg)
        {
            int cmd_st = 0;
            try
            {
                opens();
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = "delete_purchasedate";
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.AddWithValue("transactionid", _transactionid);
                cmd.Parameters.AddWithValue("flg",flg);
                cmd_st = cmd.ExecuteNonQuery();
                con.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
            return cmd_st;
        }
        /// <summary>
        /// Sends stock and cost figures for one item to updatestk_cost and rethrows failures after
        /// showing them. The double arguments are sent as SQL float, the decimal master values as
        /// SQL decimal, and balstk and balstk1 as strings.
        /// </summary>
        public object updatestk_cost(int item_id, string balstk,double staticitemavgvalue, double staticitemvalue, double staticbaseunitqty,
            string balstk1, double staticitemavgvalue1, double staticitemvalue1,double staticbaseunitqty1,int fyid, int location, decimal masterunit, decimal mastermargin, decimal marginamnt,string type,double avgcost,double avgcost1,string date)
        {
            int cmd_st = 0;
            try
            {
                opens();
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = "updatestk_cost";
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.AddWithValue("itemid", item_id);
                cmd.Parameters.AddWithValue("balstk", balstk);
                cmd.Parameters.AddWithValue("staticitemavgvalue", staticitemavgvalue);
                cmd.Parameters.AddWithValue("staticitemvalue", staticitemvalue);
                cmd.Parameters.AddWithValue("staticbaseunitqty", staticbaseunitqty);
                cmd.Parameters.AddWithValue("balstk1", balstk1);
                cmd.Parameters.AddWithValue("staticitemavgvalue1", staticitemavgvalue1);
                cmd.Parameters.AddWithValue("staticitemvalue1", staticitemvalue1);
                cmd.Parameters.AddWithValue("staticbaseunitqty1", staticbaseunitqty1);
                cmd.Parameters.AddWithValue("fyid", fyid);
                cmd.Parameters.AddWithValue("location", location);
                // AddWithValue gives a decimal parameter a precision and scale taken from the
                // value itself, so 12.50m is sent with a scale of 2.
                cmd.Parameters.AddWithValue("masterunit", masterunit);
                cmd.Parameters.AddWithValue("mastermargin", mastermargin);
                cmd.Parameters.AddWithValue("marginamnt", marginamnt);
                cmd.Parameters.AddWithValue("type", type);
                cmd.Parameters.AddWithValue("avgcost", avgcost);
                cmd.Parameters.AddWithValue("avgcost1", avgcost1);
                cmd.Parameters.AddWithValue("Date", date);

                cmd_st = cmd.ExecuteNonQuery();
                con.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
                // This rethrow and the ones in the sale, transaction and purchase-return inserts
                // mark the calls that stop a caller's sequence on failure. The other writers
                // return 0 instead.
                throw;
            }
            return cmd_st;
        }
        /// <summary>
        /// Runs calcpqtytotqty for one item, financial year and location and returns its result
        /// rows. Errors are not caught.
        /// </summary>
        public DataTable calcpqtytotqty(int itemid,int fyid,int location)
        {
            opens();
            cmd = new SqlCommand();
            cmd.Connection = con;
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "[calcpqtytotqty]";
            cmd.Parameters.AddWithValue("itemid", itemid);
            cmd.Parameters.AddWithValue("fyid",fyid);
            cmd.Parameters.AddWithValue("location", location);
            SqlDataAdapter da = new SqlDataAdapter(cmd);
            DataTable ds = new DataTable();
            da.Fill(ds);
            con.Close();
            return ds;
        }
        /// <summary>
        /// Sends one bill-sundry line to insert_billsundry and returns the row count boxed as
        /// object. name is an int, so the sundry is identified by number, and amnt is sent as SQL
        /// real.
        /// </summary>
        public object insert_billsundry(string billno, int name, float amnt, string p_s, string flg, int transactionid)
        {
            int cmd_st = 0;
            try
            {
                opens();
                cmd = new SqlCommand();
                cmd.Connection = con;
                cmd.CommandText = "[insert_billsundry]";
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.AddWithValue("billno", billno);
                cmd.Parameters.AddWithValue("name", name);
                cmd.Parameters.AddWithValue("amnt", amnt);
                cmd.Parameters.AddWithValue("p_s", p_s);
                cmd.Parameters.AddWithValue("flg", flg);
                cmd.Parameters.AddWithValue("transactionid", transactionid);
                cmd_st = cmd.ExecuteNonQuery();
                con.Close();
            }
            catch (Exception ex)
            {
                // Unlike updatestk_cost and the sale inserts, this method does not rethrow. A
                // failed sundry line shows the error and returns 0, and the caller continues.
                MessageBox.Show(ex.ToString());
            }
            return cmd_st;
        }
        #endregion
        
    }
}
