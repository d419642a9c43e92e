/*
 * Builds the data for printing a saved bill and sends it to the printer. It fills a one-row header
 * table (Print.Billprint.dt_data) from the location, company, account and config tables, payment
 * details, a tax summary and footer lines read from printerconfig.txt, and copies the transaction
 * lines into Print.Billprint.dttrans. Values are written by column index, so the column order set
 * up at the start must match every index used later. If a COM port is configured, paid and balance
 * go to a serial display. The bill is then either shown through the Billprint form, when
 * crystal.txt exists, or printed printcopies times through pd_PrintPagespay.
 */
using System;
using System.Data;
using System.Windows.Forms;
using PointofSale.DAL;
using System.Drawing;
using System.IO.Ports;
using System.IO;
using PointofSale.PLL.Print;
using System.Drawing.Printing;

namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        private void printsbills()
        {
            // spath points to a file named ".txt" in the application folder; each copy rewrites it
            // with one empty line and opens it as streamToPrint.
            string spath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".txt");

            // Rows and columns are both cleared so the schema is rebuilt in a known order each
            // call; later writes such as index 22 (trn), 23 (counter) and 27 ("Retrun No") rely on
            // this order.
            Print.Billprint.dt_data.Rows.Clear();
            Print.Billprint.dt_data.Columns.Clear();

            Print.Billprint.dt_data.Columns.Add("Company", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Address", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Mob", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Date", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Time", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Customer", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Cashier", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Employee", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Billno", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Total", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Vat", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Netamt", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Paid", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Bal", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Discount", typeof(string));
            Print.Billprint.dt_data.Columns.Add("noitem", typeof(string));
            Print.Billprint.dt_data.Columns.Add("footer", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Paidtype", typeof(string));
            Print.Billprint.dt_data.Columns.Add("taxcode", typeof(string));
            Print.Billprint.dt_data.Columns.Add("taxableamnt", typeof(string));
            Print.Billprint.dt_data.Columns.Add("vatamnt", typeof(string));
            Print.Billprint.dt_data.Columns.Add("netamnt", typeof(string));
            Print.Billprint.dt_data.Columns.Add("trn", typeof(string));
            Print.Billprint.dt_data.Columns.Add("counter", typeof(string));
            Print.Billprint.dt_data.Columns.Add("shift", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Round", typeof(string));
            Print.Billprint.dt_data.Columns.Add("custtrn", typeof(string));
            Print.Billprint.dt_data.Columns.Add("Retrun No", typeof(string));
 
            System.Data.DataTable tblsal = new System.Data.DataTable();

            // The location query must return a row, because Rows[0] is read without a count check;
            // an empty result throws here.
            qry = @"SELECT Company,Address  FROM Tbl_location WHERE LocationId  ='" + location + "' ";
            tblsal = dl.dts(qry);

            Print.Billprint.dt_data.Rows.Add();
            Print.Billprint.dt_data.Rows[0][0] = tblsal.Rows[0][0].ToString().Trim();
            Print.Billprint.dt_data.Rows[0][1] = tblsal.Rows[0][1].ToString().Trim();

            // Company print_name and Address replace the location values only when those are
            // blank, while TRN and Tel come from the first company row in every case.
            qry = @" select com.print_name ,com.Address ,com.TRN ,com.Tel,com.Mob from TblCompany as com ";
            tblsal = dl.dts(qry);

            if (Convert.ToString(Print.Billprint.dt_data.Rows[0][0]) == "") 
            {
                Print.Billprint.dt_data.Rows[0][0] = tblsal.Rows[0][0];
            }
            if (Convert.ToString(Print.Billprint.dt_data.Rows[0][1]) == "")
            {
                Print.Billprint.dt_data.Rows[0][1] = tblsal.Rows[0][1];
            }
            Print.Billprint.dt_data.Rows[0][22] = tblsal.Rows[0][2];
            Print.Billprint.dt_data.Rows[0][23] = counter;
            Print.Billprint.dt_data.Rows[0][24] = shiftid;
            Print.Billprint.dt_data.Rows[0][25] = cls.decimals(Convert.ToDecimal(txtroundoff.Text));

            Print.Billprint.dt_data.Rows[0][2] = tblsal.Rows[0][3];

            // Builds the Mob text from Tel and Mob: both present gives "Tel,Mob", only Mob gives
            // Mob alone, and only Tel keeps Tel.
            if (Convert.ToString(Print.Billprint.dt_data.Rows[0][2]) != "" && Convert.ToString(tblsal.Rows[0][4]) != "") {
                Print.Billprint.dt_data.Rows[0][2] = Print.Billprint.dt_data.Rows[0][2] + "," + tblsal.Rows[0][4];
            } else if (Convert.ToString(tblsal.Rows[0][4]) != "") {
                Print.Billprint.dt_data.Rows[0][2] = tblsal.Rows[0][4];
            }

            // Date and time are taken when the bill is printed, not from the stored sale.
            Print.Billprint.dt_data.Rows[0][3] = DateTime.Now.ToString("dd/MM/yyyy");
            Print.Billprint.dt_data.Rows[0][4] = DateTime.Now.ToString("h:mm:ss tt");
            // A customer name of "-" or empty prints as CASH.
            if (customername == "-" || customername == "")
            {
                Print.Billprint.dt_data.Rows[0][5] = "CASH";
            }
            else
            {
                Print.Billprint.dt_data.Rows[0][5] = customername;
            }
            Print.Billprint.dt_data.Rows[0][6] = username;
            Print.Billprint.dt_data.Rows[0][7] = empname;
            Print.Billprint.dt_data.Rows[0][8] = voucherno;
            Print.Billprint.dt_data.Rows[0][27] = returnvchno;
            // Total adds back the discount and subtracts returns, e.g. netval 100, payreturnnetval
            // 20, discamnt 5 gives 85; commas from cls.decimals are stripped.
            Print.Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal((this.netval - this.payreturnnetval + discamnt))).Replace(",", "");
            Print.Billprint.dt_data.Rows[0][10] = cls.decimals(Convert.ToDecimal((vatamnt - payreturntax))).Replace(",", "");
            Print.Billprint.dt_data.Rows[0][11] = cls.decimals(Convert.ToDecimal(txtpaygrandtot.Text)).Replace(",", "");
            Print.Billprint.dt_data.Rows[0][12] = cls.decimals(Convert.ToDecimal(txtpaypaid.Text)).Replace(",", "");
            // The balance box is negated for printing, so -5.00 in txtpaybal prints as 5.00.
            Print.Billprint.dt_data.Rows[0][13] = cls.decimals((Convert.ToDecimal(txtpaybal.Text) * -1)).Replace(",", "");
            Print.Billprint.dt_data.Rows[0][14] = cls.decimals(Convert.ToDecimal(txtbilldiscamnt.Text)).Replace(",", "");
            
            // Paidtype defaults to the name of the payment mode in the first row of paydtpaid.
            Print.Billprint.dt_data.Rows[0][17] = dl.excScalar("select name from tbl_paymod_master where id ='" + Convert.ToString(paydtpaid.Rows[0][0]).Replace("'", "''") + "'");
            // With more than one row in paydtpaidtmp, Paidtype and Paid become multi-line lists,
            // one mode name and one amount per line, stopping at the first row whose id is empty;
            // names end in "\n\r" and amounts in "\r\n".
            if (paydtpaidtmp.Rows.Count > 1) {
                Print.Billprint.dt_data.Rows[0][17] = "";
                Print.Billprint.dt_data.Rows[0][12] = "";
                for (int i = 0; i < paydtpaidtmp.Rows.Count; i++)
                {
                    if (Convert.ToString(paydtpaidtmp.Rows[i][0]) == "") { break; } 
                    Print.Billprint.dt_data.Rows[0][17] = Print.Billprint.dt_data.Rows[0][17] + dl.excScalar("select name from tbl_paymod_master where id ='" + Convert.ToString(paydtpaidtmp.Rows[i][0]).Replace("'", "''") + "'") + "\n\r";
                    Print.Billprint.dt_data.Rows[0][12] = Print.Billprint.dt_data.Rows[0][12] + cls.decimals(Convert.ToDecimal(paydtpaidtmp.Rows[i][2])).Replace(",", "") + "\r\n";
               }
           }

            qry = @"select  noofiteminprint,creditcustomersign,creditbalance from restoconfig";
            dt = dl.dts(qry);
            // printoption flags are compared as trimmed "TRUE" strings; option 7 writes the
            // dttrans row count into noitem, and option 8 appends the negated calc_creditdebit
            // balance unless customerid is 52.
            if (Convert.ToString(printoption[7, 1]).Trim() == "TRUE")
            {
                Print.Billprint.dt_data.Rows[0][15] = "Total Qty Scanned :" + dttrans.Rows.Count;  
            }
            if (Convert.ToString(printoption[8, 1]).Trim() == "TRUE" && customerid != 52)
            {
                Print.Billprint.dt_data.Rows[0][15] = Print.Billprint.dt_data.Rows[0][15] + "\n\nOutstanding Amount :" + currency + " " + cls.decimals(Convert.ToDecimal(cls.calc_creditdebit(Convert.ToInt32(customerid))) * -1);
            }
            
            // The signature block needs both creditcustomersign set to "Yes" in restoconfig and
            // paycreditcuststs equal to "1".
            if (Convert.ToString(dt.Rows[0][1]).Trim() == "Yes")
            {
                if (paycreditcuststs == "1")
                {
                    Print.Billprint.dt_data.Rows[0][15] = Print.Billprint.dt_data.Rows[0][15] + "\n\nCustomer Signature\n\n";
                }
            }
            // custtrn holds whatever excScalar returns for the trn of the customer's account row.
            qry = @"select trn from tblaccounts where id ='" + customerid + "'";
            Print.Billprint.dt_data.Rows[0][26] = dl.excScalar(qry);
            StreamReader reader1 = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
            // Splitting on both '\r' and '\n' with RemoveEmptyEntries drops blank lines, so the
            // line count ignores them; lines after the first 11 become the footer, e.g. 14
            // non-empty lines give a 3-line footer.
            string[] data = reader1.ReadToEnd().Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            int cnt = 0;
            foreach (string line in data)
            {
                if (cnt >= 11)
                {
                    Print.Billprint.dt_data.Rows[0][16] = Print.Billprint.dt_data.Rows[0][16] + line + "\r\n";
                }
                cnt++;
            }
            reader1.Close();
            // One row per tax category of this transaction; each row appends a line to taxcode
            // ("@" plus the tax name without its own "@"), taxableamnt (summed netvalue), vatamnt
            // (summed tax_amnt) and netamnt (summed netamount).
            qry = @" select distinct a.tax_cat,b.Name , ISNULL(sum( cast (tax_amnt as float)),0),ISNULL(sum( cast (netvalue  as float)),0),ISNULL(sum( cast (netamount  as float)),0)  from Tbl_salemaster as a join tbl_tax_master as b on a.tax_cat =b.Id where a.Transactionid ='" + transaction_id + "' group by a.tax_cat,b.Name";
            dt = dl.dts(qry);
            for (int j = 0; j < dt.Rows.Count; j++)
            {
                Print.Billprint.dt_data.Rows[0][18] = Print.Billprint.dt_data.Rows[0][18] + "@" + dt.Rows[j][1].ToString().Replace("@","") + "\n";
                Print.Billprint.dt_data.Rows[0][19] = Print.Billprint.dt_data.Rows[0][19] + cls.decimals(Convert.ToDecimal(dt.Rows[j][3].ToString())) + "\n";
                Print.Billprint.dt_data.Rows[0][20] = Print.Billprint.dt_data.Rows[0][20] + cls.decimals(Convert.ToDecimal(dt.Rows[j][2].ToString())) + "\n";
                Print.Billprint.dt_data.Rows[0][21] = Print.Billprint.dt_data.Rows[0][21] + cls.decimals(Convert.ToDecimal(dt.Rows[j][4].ToString())) + "\n";
            }
            try
            {
                // A port value without the COM prefix gets one, e.g. "3" becomes "COM3"; the port
                // runs at 9600 baud, 8 data bits, no parity, one stop bit.
                if (comport.Trim() != "")
                {
                    SerialPort mySerialPort = new SerialPort();
                    mySerialPort.PortName = comport.Trim().ToUpper().StartsWith("COM") ? comport.Trim() : "COM" + comport.Trim();
                    mySerialPort.BaudRate = 9600;
                    mySerialPort.Parity = Parity.None;
                    mySerialPort.DataBits = 8;
                    mySerialPort.StopBits = StopBits.One;
                    mySerialPort.Open();
                    string tmpdata = "Paid : " + txtpaypaid.Text;
                    // A form-feed character (12) is written before the paid and balance lines.
                    mySerialPort.Write(Convert.ToString((char)12));
                    mySerialPort.WriteLine(tmpdata);
                    tmpdata = "Balance : " + txtpaybal.Text;
                    mySerialPort.WriteLine('\r' + tmpdata);
                    mySerialPort.Close();
                    mySerialPort.Dispose();
                    mySerialPort = null;
                }
            } catch (Exception ex)
            { 
            }

            // The line table is cleared of rows and columns before Merge, so its schema is taken
            // from the current dttrans.
            Print.Billprint.dttrans.Rows.Clear();
            Print.Billprint.dttrans.Columns.Clear();
            Print.Billprint.dttrans.Merge(dttrans);
            
            // When crystal.txt exists the Billprint form is shown modally and the method returns,
            // so the printcopies loop is skipped.
            if (File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "crystal.txt")))
            {
                Print.Billprint frm = new Print.Billprint();
                frm.ShowDialog();
                frm.Close();
                return;
            }

            qry = @"select printcopies from restoconfig";
            // The copy count comes from restoconfig; zero or a negative value prints nothing.
            int prtcpy = dl.intscalar(qry);
            for (int cy = 0; cy < prtcpy; cy++)
            {
                // Each copy rewrites spath and creates a new PrintDocument, so the PrintPage
                // handler is attached once per job.
                StreamWriter sb = new StreamWriter(spath);
                sb.WriteLine("");
                sb.Close();
                pd = new PrintDocument();

                try
                {
                    streamToPrint = new StreamReader(spath);
                    try
                    {
                        this.printFontotheritem = new System.Drawing.Font("Times New Roman", 9, System.Drawing.FontStyle.Bold);
                        this.printFonthead = new System.Drawing.Font("Times New Roman", 12, System.Drawing.FontStyle.Bold);
                        this.printFontaddress = new System.Drawing.Font("Times New Roman", 10, System.Drawing.FontStyle.Regular);

                        this.printFont = new System.Drawing.Font("Lucida Console", 13, System.Drawing.FontStyle.Regular);
                        this.printFontother = new System.Drawing.Font("Calibri", 11, System.Drawing.FontStyle.Regular);
                        this.printFontitem = new System.Drawing.Font("Calibri", 10, System.Drawing.FontStyle.Bold);
                        this.printFontitemSSSS = new System.Drawing.Font("Calibri", 10, System.Drawing.FontStyle.Regular);

                        this.pd.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
                        // The entry, cut and row counters are zeroed before every copy so each
                        // print job starts from the same state.
                        entry1 = entry2 = entry3 = entry4 = entry5 = entry6 = cutsts = itemrowcnt = 0;
                        newwcnt = 0;
                        arraycnt = 0;
                        // Total is recomputed with the same formula as above before each copy.
                        Print.Billprint.dt_data.Rows[0][9] = cls.decimals(Convert.ToDecimal((this.netval - this.payreturnnetval + discamnt))).Replace(",", "");


                        // The printer name is the first line of printerconfig.txt, the same file
                        // whose later lines supply the footer.
                        StreamReader str = new StreamReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "printerconfig.txt"));
                        string prntr = str.ReadLine();
                        prntr = prntr.Replace("\n", "");

                        str.Close();
                        string printercut = dl.excScalar(qry);

                        pd.PrinterSettings.PrinterName = prntr;

                        this.pd.PrintPage += new PrintPageEventHandler(this.pd_PrintPagespay);
                        this.pd.Print();
                    }
                    finally
                    {
                        // streamToPrint is closed even when printing fails, before the error
                        // reaches the outer catch.
                        this.streamToPrint.Close();
                    }
                }
                catch (Exception ex)
                {
                    // A failed copy shows its error message and the loop goes on to the next copy.
                    MessageBox.Show(ex.Message);
                }
            }
        }
    }
}
