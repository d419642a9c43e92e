/*
 * Builds a one-row summary table and an item table for a receipt, then prints them. It fills the
 * shared Billprint.dt_data row from location, company, customer, payment, tax and form values. It
 * also copies the form's dttrans into Billprint.dttrans. If crystal.txt exists beside the
 * executable, the Billprint form shows the receipt. Otherwise a PrintDocument sends it to the
 * printer named on the first line of printerconfig.txt, and pd_PrintPages draws it from these same
 * tables. pd_PrintPages reads dt_data by column position, so the order of the Columns.Add calls is
 * part of the contract.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using System.Data;
using System.Data.SqlClient;
using System.Media;
using System.Data.OleDb;
using PointofSale.DAL;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using PointofSale.PLL.Print;

namespace PointofSale.PLL
{
    public partial class Home : System.Windows.Forms.Form
    {
        #region Print bill
        private void printsbill()
        {
            // This path is written to and reopened only in the non-Crystal branch below.
            string fileName = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, @".txt");
            // Rows and columns are both cleared, so each call rebuilds the schema from scratch.
            // Positions 0 to 27 follow the order of these Add calls, and pd_PrintPages indexes by
            // these positions. Inserting a column shifts every later index.
            Billprint.dt_data.Rows.Clear();
            Billprint.dt_data.Columns.Clear();
            Billprint.dt_data.Columns.Add("Company", typeof(string));
            Billprint.dt_data.Columns.Add("Address", typeof(string));
            Billprint.dt_data.Columns.Add("Mob", typeof(string));
            Billprint.dt_data.Columns.Add("Date", typeof(string));
            Billprint.dt_data.Columns.Add("Time", typeof(string));
            Billprint.dt_data.Columns.Add("Customer", typeof(string));
            Billprint.dt_data.Columns.Add("Cashier", typeof(string));
            Billprint.dt_data.Columns.Add("Employee", typeof(string));
            Billprint.dt_data.Columns.Add("Billno", typeof(string));
            Billprint.dt_data.Columns.Add("Total", typeof(string));
            Billprint.dt_data.Columns.Add("Vat", typeof(string));
            Billprint.dt_data.Columns.Add("Netamt", typeof(string));
            Billprint.dt_data.Columns.Add("Paid", typeof(string));
            Billprint.dt_data.Columns.Add("Bal", typeof(string));
            Billprint.dt_data.Columns.Add("Discount", typeof(string));
            Billprint.dt_data.Columns.Add("noitem", typeof(string));
            Billprint.dt_data.Columns.Add("footer", typeof(string));
            Billprint.dt_data.Columns.Add("Paidtype", typeof(string));
            Billprint.dt_data.Columns.Add("taxcode", typeof(string));
            Billprint.dt_data.Columns.Add("taxableamnt", typeof(string));
            Billprint.dt_data.Columns.Add("vatamnt", typeof(string));
            Billprint.dt_data.Columns.Add("netamnt", typeof(string));

            Billprint.dt_data.Columns.Add("trn", typeof(string));
            Billprint.dt_data.Columns.Add("counter", typeof(string));
            Billprint.dt_data.Columns.Add("shift", typeof(string));
            Billprint.dt_data.Columns.Add("Round", typeof(string));
            Billprint.dt_data.Columns.Add("Custtrn", typeof(string));

            Billprint.dt_data.Columns.Add("Retrun No", typeof(string));
          
     

            DataTable dt = new DataTable();
            // The location query expects at least one row, because Rows[0] is read directly.
            qry = "SELECT Company,Address  FROM Tbl_location WHERE LocationId  ='" + location + "' ";
            dt = dl.dts(qry);
            Billprint.dt_data.Rows.Add();
            Billprint.dt_data.Rows[0][0] = (dt.Rows[0][0].ToString()).Trim();
            Billprint.dt_data.Rows[0][1] = (dt.Rows[0][1].ToString()).Trim();               

            qry = @" select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
           dt = dl.dts(qry);
           // Company name and address from TblCompany are used only when the location's own values
           // are empty.
           if (Convert.ToString(Billprint.dt_data.Rows[0][0]) == "") Billprint.dt_data.Rows[0][0] =  dt.Rows[0][0];
           if (Convert.ToString(Billprint.dt_data.Rows[0][1]) == "") Billprint.dt_data.Rows[0][1] = dt.Rows[0][1];

            // Company TRN goes to column 22, the counter is fixed at "1" in column 23, and the
            // shift goes to column 24. The round-off goes to column 25.
            Billprint.dt_data.Rows[0][22] = dt.Rows[0][2];
            Billprint.dt_data.Rows[0][23] = "1";
            Billprint.dt_data.Rows[0][24] = shiftid;
            Billprint.dt_data.Rows[0][25] = cls.decimals(Convert.ToDecimal(txtroundoff.Text));

            // Column 2 becomes "Tel,Mob" when both are present, Mob alone when Tel is empty, or
            // Tel alone. For example, a Tel of 111 and a Mob of 222 give "111,222".
            Billprint.dt_data.Rows[0][2] = dt.Rows[0][3];

            if (Convert.ToString(Billprint.dt_data.Rows[0][2]) != "" && Convert.ToString(dt.Rows[0][4]) != "") Billprint.dt_data.Rows[0][2] = Billprint.dt_data.Rows[0][2] + ","+dt.Rows[0][4];
            else if (Convert.ToString(dt.Rows[0][4]) != "") Billprint.dt_data.Rows[0][2] = dt.Rows[0][4];
            

            // An edit date reprints the stored date and time. A new bill uses the current clock.
            if (editdate != "")
            {
                Billprint.dt_data.Rows[0][3] = (Convert.ToDateTime(editdate).ToString("dd/MM/yyyy"));
                Billprint.dt_data.Rows[0][4] = (Convert.ToDateTime(editdate).ToString("h:mm:ss tt"));
            }
            else
            {
                Billprint.dt_data.Rows[0][3] = (DateTime.Now.ToString("dd/MM/yyyy"));
                Billprint.dt_data.Rows[0][4] = (DateTime.Now.ToString("h:mm:ss tt"));
            }

            // A customer box holding "-" or nothing prints as CASH.
            if (txtcustomer.Text == "-" || txtcustomer.Text == "")
            {
                Billprint.dt_data.Rows[0][5] = "CASH";
            }
            else
            {
                Billprint.dt_data.Rows[0][5] = txtcustomer.Text;
            }

            Billprint.dt_data.Rows[0][6] = username;
            Billprint.dt_data.Rows[0][7] = empname;
            Billprint.dt_data.Rows[0][8] = txtvchno.Text;
            Billprint.dt_data.Rows[0][27] = returnvchno;


            qry = "select trn from tblaccounts where id ='" + customerid + "'";
            // Customer TRN goes to column 26. The VAT No row is printed only when this value is
            // non-empty.
            Billprint.dt_data.Rows[0][26] = dl.excScalar( qry) ;

            Billprint.dttrans.Rows.Clear();
            Billprint.dttrans.Columns.Clear();
            
            // Billprint.dttrans starts with no columns, so Merge gives it dttrans's schema as well
            // as its rows.
            Billprint.dttrans.Merge(dttrans);

            for (int i = 0; i < Billprint.dttrans.Rows.Count; i++)
            {
                // A negative quantity in column 6 marks a return line. Amount and net value are
                // negated so returns add up as positive. Tax is added as stored.
                if (Single.Parse(Billprint.dttrans.Rows[i][6].ToString()) < 0)
                {
                    returnamnt = returnamnt + (Single.Parse(Billprint.dttrans.Rows[i][15].ToString()))*-1;
                    returntax = returntax + (Single.Parse(Billprint.dttrans.Rows[i][14].ToString()));
                    returnnetval = returnnetval + (Single.Parse(Billprint.dttrans.Rows[i][11].ToString()))*-1;
                    returnsts = 1;
                }
            }
            // Commas are removed from each figure so that pd_PrintPages can pass them back through
            // Convert.ToDecimal.
            Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal(txtamount.Text)).Replace(",","");
                      
            Billprint.dt_data.Rows[0][10]=(cls.decimals(Convert.ToDecimal(txtvatamnt.Text)).Replace(",", "" ));
            Billprint.dt_data.Rows[0][11]=(cls.decimals(Convert.ToDecimal(txtafterroundoff.Text)).Replace(",", ""));
            Billprint.dt_data.Rows[0][12] = (cls.decimals(Convert.ToDecimal(editpaid)).Replace(",", ""));
            // Balance is the net amount minus the paid amount. For example, 115.00 net with 100.00
            // paid gives 15.00.
            Billprint.dt_data.Rows[0][13] = (cls.decimals(Convert.ToDecimal(txtnetamnt.Text) - Convert.ToDecimal(editpaid)).Replace(",", ""));

            Billprint.dt_data.Rows[0][14] = (cls.decimals(Convert.ToDecimal(txtbilldiscamnt.Text)).Replace(",", ""));



           Billprint.dt_data.Rows[0][17] = dl.excScalar( "select name from tbl_paymod_master where id =(select paymode from Tbl_salesdetails where transactionid='"+searchsno+"')");
               
           // For a multi-mode payment, column 17 becomes one narration per line and column 12 one
           // amount per line, in the same order. pd_PrintPages splits both on newlines and pairs
           // them by index.
           if (Convert.ToString(Billprint.dt_data.Rows[0][17])=="MULTIPAYMODE")
           {
               qry="select amount_rs,narration from Tbl_transactions where Trans_id='"+searchsno+"' and dr_cr='D' and narration<>''";
               DataTable dtpm = new DataTable();
               dtpm=dl.dts(qry);
               
               Billprint.dt_data.Rows[0][17] = Billprint.dt_data.Rows[0][12] = "";

               for (int i = 0; i < dtpm.Rows.Count; i++)
               {
                  // Each entry ends in CRLF. After pd_PrintPages strips the carriage returns and
                  // appends its own "\nBalance", this leaves one empty label. The value list gets
                  // a matching empty line, so Balance still meets its zero.
                  Billprint.dt_data.Rows[0][17] =(Billprint.dt_data.Rows[0][17].ToString()+dtpm.Rows[i][1]+"\r\n");
                  Billprint.dt_data.Rows[0][12] = (Billprint.dt_data.Rows[0][12].ToString() +cls.decimals(Convert.ToDecimal(dtpm.Rows[i][0])).Replace(",","")+"\r\n");
               }
           }

            qry = "select  noofiteminprint,creditcustomersign from restoconfig";
            this.dt = dl.dts(qry);
            // printoption[7, 1] puts the item count in column 15. That column is printed line by
            // line under the totals.
            if (Convert.ToString(printoption[7, 1]).Trim() == "TRUE")
            {
                Billprint.dt_data.Rows[0][15] = "No of Items :" + dttrans.Rows.Count;
            }

            if (Convert.ToString(printoption[8, 1]).Trim() == "TRUE")
            {
                // Customer 52 gets no outstanding amount line. For other customers, the balance
                // from calc_creditdebit is printed with its sign flipped.
                if (customerid != 52)
                {
                    Billprint.dt_data.Rows[0][15] = Billprint.dt_data.Rows[0][15] + "\n\nOutstanding Amount :" + currency+" " + cls.decimals((Convert.ToDecimal(cls.calc_creditdebit(Convert.ToInt32(customerid)))* new Decimal(-1)));
                }

            }

            StreamReader sr = new StreamReader(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
            // Splitting on both CR and LF with RemoveEmptyEntries drops blank lines, so blank
            // lines do not count toward the skip below.
            string[] lines = sr.ReadToEnd().Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            int cnt = 0;
            foreach (string line in lines)
            {
                // Lines from the twelfth non-empty line onward form the footer in column 16. The
                // earlier lines hold printer settings; the first of them is the printer name.
                if (cnt >= 11)
                    Billprint.dt_data.Rows[0][16] += line + "\r\n";
                cnt++;
            }
            sr.Close();

            qry = " select distinct a.tax_cat,b.Name , ISNULL(sum( cast (tax_amnt as float)),0),ISNULL(sum( cast (netvalue  as float)),0),ISNULL(sum( cast (netamount  as float)),0)  from Tbl_salemaster as a join tbl_tax_master as b on a.tax_cat =b.Id where a.Transactionid ='" + searchsno + "' group by a.tax_cat,b.Name";
            DataTable dttax = new DataTable();

            dttax = dl.dts(qry);

            for (int i = 0; i < dttax.Rows.Count; i++)
            {
                // Columns 18 to 21 grow as parallel newline-ended lists, one entry per tax
                // category. pd_PrintPages reads them at the same index, so each line count must
                // stay equal.
                Billprint.dt_data.Rows[0][18] += (dttax.Rows[i][1].ToString() + "\n");
                Billprint.dt_data.Rows[0][19] += (cls.decimals(Convert.ToDecimal(dttax.Rows[i][3].ToString())) + "\n");
                Billprint.dt_data.Rows[0][20] += (cls.decimals(Convert.ToDecimal(dttax.Rows[i][2].ToString())) + "\n");
                Billprint.dt_data.Rows[0][21] += (cls.decimals(Convert.ToDecimal(dttax.Rows[i][4].ToString())) + "\n");
            }


            // Whether crystal.txt exists beside the executable selects form-based printing over
            // direct drawing.
            if (File.Exists(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "crystal.txt")))
            {
                Form forms = new Billprint();
                forms.ShowDialog();
                forms.Close();
            }
            else
            {
                // The file gets one empty line, and streamToPrint reopens it. The finally block
                // closes it even when printing throws.
                StreamWriter sw = new StreamWriter(fileName);
                sw.WriteLine("");
                
                sw.Close();

                pd = new System.Drawing.Printing.PrintDocument();
                
                try
                {
                    streamToPrint =
                        new StreamReader(fileName);
                    try
                    {
                        printFontotheritem = new Font("Times New Roman", 09, FontStyle.Bold);
                        printFonthead = new Font("Times New Roman", 12, FontStyle.Bold);
                        printFonthead1 = new Font("Times New Roman", 11, FontStyle.Bold);
                        printFontaddress = new Font("Times New Roman", 10, FontStyle.Regular);
                        printFont = new Font("Lucida Console", 13, FontStyle.Regular);
                        printFontother = new Font("Calibri", 11, FontStyle.Regular);
                        printFontitem = new Font("Calibri", 10, FontStyle.Bold);


                        pd.DefaultPageSettings.Margins = new System.Drawing.Printing.Margins(0, 0, 0, 0);

                        // pd_PrintPages tracks its progress in these fields across calls.
                        // Resetting them here lets each new job start from the header, the first
                        // item and the first total label.
                        cutsts = entry1 = entry2 = entry3 = entry4 = entry5 = entry6 = itemrowcnt = 0;
                        newwcnt = 0;
                        arraycnt = 0;

                        StreamReader sr1 = new StreamReader(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
                        // ReadLine already removes the line ending, so only the first line, the
                        // printer name, is used.
                        string filename = sr1.ReadLine();
                        filename = filename.Replace("\n", "");
                        sr1.Close();

                        dl.excScalar(qry);

                        pd.PrinterSettings.PrinterName = filename;
                        // A new PrintDocument is created per call, so the handler is attached once
                        // per job.
                        pd.PrintPage += new PrintPageEventHandler(pd_PrintPages);
                        // Print raises PrintPage repeatedly for as long as pd_PrintPages sets
                        // HasMorePages to true.
                        pd.Print();
                    }
                    finally
                    {
                        streamToPrint.Close();

                    }

                }
                catch (Exception ex)
                {
                    // Errors from the direct-print path, such as a bad printer name, are shown as
                    // a message box. Errors from the data gathering above are not caught here.
                    MessageBox.Show(ex.Message);
                }
            }
        }
        #endregion
    }
}
