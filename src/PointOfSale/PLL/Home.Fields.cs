/*
 * Holds the shared state of the Home sale screen and the Windows API entry points it calls. Static
 * session fields hold values such as the customer, user, day, shift and the sale being edited,
 * readable by other classes without an instance. Private bill fields carry the working totals,
 * layout cursors and payment choice that loadpaymode, paymodeclick, paymodeeditload and
 * btnpaysave_Click read and overwrite in turn. The extern declarations cover raw spooler printing,
 * WOW64 file-system redirection and window messages.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace PointofSale.PLL
{
    public partial class Home : Form
    {
        ///////////////////////////////// Variable Declaration /////////////////////////////////////

        #region session
        public static int OPENINGSTS, adminid, arabicsts, cashierin, company_id, counter, creditlimt, customerid, dayid, decimalsnumber;
        /// <summary>
        /// A nonzero searchsno makes loadpaymode and paymodeeditload load that saved sale's pay
        /// modes. recallid names the held bill deleted on save. After a save with printqtnsts 0,
        /// recallid, searchsno and returnid go back to 0.
        /// </summary>
        public static int editdayid, editshiftid, employee, formclose_flg, fyid, i, location, recallid, returnid, returnseries, searchsno;
        public static int seriesid, shiftid, tmpdayid, tmplocation, tmpshiftid, userid, batchrowcnt;
        /// <summary>
        /// loadpaymode opens COM1 to COM9 using the first digit 1 to 9 found in comport. A blank
        /// comport skips the customer display.
        /// </summary>
        public static string balstk, balstk1, batchname, billbalanceamnt, companyname, comport, country, curencyname, currency, customername;
        public static string displayitem, driverid, editdate, empname, fyend, fystart, holdmsg, itemid, itemiddd, margindaysts, regdate;
        public static string returnvchno, seriesname, shiftprintsts, sysUIFormat, taxsts, username, voucherno;
        /// <summary>
        /// The credit check negates creditamnt and adds the credit amount, then compares the sum
        /// with creditlimt. With creditamnt -2000 and 3500 on credit the sum is 5500. A creditlimt
        /// of 0 turns the check off.
        /// </summary>
        public static float creditamnt, editprice, editqty, unitprice, userdisc;
        public static double staticavgval, staticavgval1, staticbaseqty, staticbaseqty1, staticbaseunitqty, staticbaseunitqty1;
        public static double staticitemavgvalue, staticitemavgvalue1, staticitemvalue, staticitemvalue1;
        public static DateTime transdate;
        #endregion

        #region bill
        private string qry, amntaftr, amntbefor, plucode, identitycode, totdigits, bhname, blknegstk, defaultinclexcl, edtpaymod, enableweighscale;
        /// <summary>
        /// paycreditcuststs is cleared before each save and set to "1" when mode 2 is used.
        /// </summary>
        private string fromdate, todate, gridbarcodests, inclpricests, itemname, negstkmsg, paycreditcuststs, paypaymodename, payreturnvchno, paystss;
        private string roundoff, tmpunitsymbol, transactiondate, transactionid, txtafterroundoffs, unitshowsts, usersts;
        private float amount, bdiscamount, billdiscamnt, billdiscper, currentstk, discamnt, editpaid, grandtot, netamnt, netval, vatamnt;
        /// <summary>
        /// paybalanceamnt is the paid total minus grandtot, so it is negative while the bill is
        /// short.
        /// </summary>
        private float paybalanceamnt, paypaidamnt, payreturnamnt, payreturntax, returnamnt, returnnetval, returntax, sameitemqty, stkchkqty;
        private float totallandingcost, leftMargin, topMargin, linesPerPage;
        private decimal totamnt, totmarginamnt;
        private int WEIGNCOUNT, adrmveqty, arraycnt, billcount, codevalidests, customersts, custtype, cutsts, delcellrow;
        /// <summary>
        /// lo1 and lo2 are the x and y of the next pay-mode button. lo1 starts at 10 and grows by
        /// width plus 5. lo2 starts at 20 and grows by 60 after every third button.
        /// </summary>
        private int entry1, entry2, entry3, entry4, entry5, entry6, itemrowcnt, lndvatsts, lo1, lo2, multidis, negstk, newwcnt;
        /// <summary>
        /// paypaymodeid is parsed from the clicked button's name. paypaymode is the saved value: 3
        /// for more than one row, otherwise the single row's mode.
        /// </summary>
        private int panelbalancests, paypaymode, paypaymodeid, printbtnsts, printqtnsts, returnsts, returntransaction_id, rowindexs, rtncount;
        private int sameitemindex, sameitemsts, stkunit, tagpricests, tmprowcnt, tmpunitid, tmpunitprice, weignscal1, weignscal2, width;
        private DateTime expdate, packdate;
        /// <summary>
        /// paymodeclick dereferences buttonpaymode at once, so a button must be assigned before any
        /// click.
        /// </summary>
        private Button buttonpaymode;
        private PrintDocument pd;
        private StreamReader streamToPrint;
        private Font printFont, printFontaddress, printFonthead, printFonthead1, printFontitem, printFontitemSSSS, printFontother, printFontotheritem;
        #endregion

        #region raw printer, on-screen keyboard
        /// <summary>
        /// A raw print job calls OpenPrinter, StartDocPrinter, StartPagePrinter, WritePrinter,
        /// EndPagePrinter, EndDocPrinter and ClosePrinter in that order.
        /// </summary>
        [DllImport("winspool.Drv", EntryPoint = "OpenPrinterA", SetLastError = true, CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern bool OpenPrinter([MarshalAs(UnmanagedType.LPStr)] string szPrinter, out IntPtr hPrinter, IntPtr pd);

        [DllImport("winspool.Drv", EntryPoint = "ClosePrinter", SetLastError = true, ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern bool ClosePrinter(IntPtr hPrinter);

        [DllImport("winspool.Drv", EntryPoint = "StartDocPrinterA", SetLastError = true, CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern bool StartDocPrinter(IntPtr hPrinter, Int32 level, [In, MarshalAs(UnmanagedType.LPStruct)] DOCINFOA di);

        [DllImport("winspool.Drv", EntryPoint = "EndDocPrinter", SetLastError = true, ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern bool EndDocPrinter(IntPtr hPrinter);

        [DllImport("winspool.Drv", EntryPoint = "StartPagePrinter", SetLastError = true, ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern bool StartPagePrinter(IntPtr hPrinter);

        [DllImport("winspool.Drv", EntryPoint = "EndPagePrinter", SetLastError = true, ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern bool EndPagePrinter(IntPtr hPrinter);

        /// <summary>
        /// WritePrinter sends dwCount bytes from unmanaged memory and reports the count actually
        /// written in dwWritten.
        /// </summary>
        [DllImport("winspool.Drv", EntryPoint = "WritePrinter", SetLastError = true, ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern bool WritePrinter(IntPtr hPrinter, IntPtr pBytes, Int32 dwCount, out Int32 dwWritten);

        /// <summary>
        /// This disables redirection for the calling thread only. The value returned in ptr must be
        /// passed to Wow64RevertWow64FsRedirection to restore it.
        /// </summary>
        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern Boolean Wow64DisableWow64FsRedirection(ref IntPtr ptr);

        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern Boolean Wow64RevertWow64FsRedirection(IntPtr ptr);

        /// <summary>
        /// Sending WM_SYSCOMMAND with SC_RESTORE through SendMessage restores a minimized or
        /// maximized window to its normal size.
        /// </summary>
        private const uint WM_SYSCOMMAND = 0x0112;
        private const uint SC_RESTORE = 0xF120;

        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        private static extern IntPtr SendMessage(IntPtr hWnd, uint Msg, IntPtr wParam, IntPtr lParam);
        #endregion
    }
}
