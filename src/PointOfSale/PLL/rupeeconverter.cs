/*
 * Turns a numeric amount string into English currency words using the Indian grouping of thousand,
 * lakh, crore, arab and kharab. RupeesToWord words the fractional digits first, then the last
 * three integer digits, then walks the remaining digits right to left in pairs, giving each pair a
 * scale label. ConvertHundreds, ConvertTens and ConvertDigit word three-, two- and one-character
 * pieces and return an empty string for zero, which the caller relies on to drop empty groups. The
 * currency name and fractional unit come from Home fields and from a Datalayer lookup for the
 * current company.
 */
using System;
using System.Linq;
using PointofSale.DAL;

namespace PointofSale.PLL
{
    class rupeeconverter
    {
        /// <summary>
        /// Expects digits with at most one dot, and returns the integer words, the currency name,
        /// an optional " and ..." fractional phrase and "Only". For example, "123456" becomes "One
        /// Lakh Twenty Three Thousand" and "Four Hundred Fifty Six", followed by the currency name,
        /// with extra spaces between the parts.
        /// </summary>
        public string RupeesToWord(string MyNumber)
        {
            string Rupees = "";
            Datalayer da = new Datalayer();
            // Reads the fractional currency unit linked to the company in Home.company_id. Only
            // the three-decimal branch below uses it.
            string squentailnumber_query = "select currencyunit from Currencymaster where id=(select c_name from Tblcompany where id='" + Convert.ToString(Home.company_id).Replace("'", "''") + "')";
            string currencyunit = da.excScalar(squentailnumber_query);

            string Words = "";
            string DecimalPoints;
            string DecimalWords = "";
            int length;
            string w;
            string p;
            string digits;
            string temp = "";
            // Scale labels for the successive two-digit groups above the hundreds. count advances
            // by two, so only the even slots are read: 0 Thousand, 2 Lakh, 4 Crore, 6 Arab, 8
            // Kharab.
            string[] thou = { " Thousand ", null, " Lakh ", null, " Crore ", null, " Arab ", null, " Kharab " };
            MyNumber = MyNumber.Trim();
            length = MyNumber.IndexOf(".");
            // length becomes the number of characters after the dot, or 0 when there is no dot.
            // For "12.5" it is 4 - (2 + 1) = 1.
            length = length < 0 ? 0 : MyNumber.Length - (length + 1);
            DecimalWords = "";
            if (length > 0)
            {
                DecimalPoints = "";
                if (length >= 3)
                {
                    // With three or more decimals, only the last three characters are worded. For
                    // example, "7.125" gives "One Hundred Twenty Five" plus the queried unit,
                    // while an all-zero fraction such as "000" adds nothing.
                    DecimalPoints = MyNumber.Substring(MyNumber.Length - 3, 3);
                    if (float.Parse(DecimalPoints) > 0)
                    {
                        DecimalWords = " and " + ConvertHundreds(MyNumber.Substring(MyNumber.Length - 3, 3))+" "+currencyunit;
                    }
                }
                else if (length > 0)
                {
                    if (length == 1)
                    {
                        // A single decimal is padded to two digits so that "12.5" reads as fifty,
                        // not five.
                        MyNumber = MyNumber + "0";
                    }
                    DecimalPoints = MyNumber.Substring(MyNumber.Length - 2, 2);
                    if (float.Parse(DecimalPoints) > 0)
                    {
                        DecimalWords = " and " + ConvertTens(DecimalPoints)+" "+Home.curencyunit;
                    }
                }
                // Drops the dot and the fraction so that only the integer digits remain for the
                // steps below.
                length = MyNumber.IndexOf(".");
                MyNumber = MyNumber.Substring(0, length);
            }

            string x;
            if (MyNumber.Length >= 2)
            {
                x = MyNumber.Substring(MyNumber.Length - 2, 2);
            }
            else
            {
                x = MyNumber;
            }

            // One- and two-digit integers are worded directly and return early. Longer ones go
            // through the hundreds step and the pair loop.
            if (MyNumber.Length > 0 && MyNumber.Length <= 2)
            {
                if (x.Length == 1)
                {
                    digits = ConvertDigit(x);
                    Words = digits + " " + Home.curencyname + " " + DecimalWords+" Only";
                    // For a zero integer part the digit word is empty, so the leading currency
                    // name and " and " are cut out. "0.50" therefore ends as the fractional phrase
                    // followed by "Only".
                    if (x == "0")
                    {
                        Words = Words.Replace(" " + Home.curencyname + "  and ", "");
                    }
                    return Words;
                }
                else if (x.Length == 2)
                {
                    digits = ConvertTens(x);
                    Words = digits + " " + Home.curencyname + " " + DecimalWords + " Only";
                    return Words;
                }
            }
             // The last three integer digits are worded as hundreds. ConvertHundreds returns an
             // empty string when they are "000".
             w = ConvertHundreds(MyNumber.Substring(MyNumber.Length - 3, 3));
            MyNumber = MyNumber.Substring(0, MyNumber.Length - 3);
            int count = 0;
            do
            {
                if (MyNumber == "")
                {
                    break;
                }
                else
                {

                    // Takes the next two digits from the right as one group, or the single leading
                    // digit when only one remains.
                    if (MyNumber.Length >= 2)
                    {
                        p = MyNumber.Substring(MyNumber.Length - 2, 2);
                    }
                    else
                    {
                        p = MyNumber;
                    }

                    if (MyNumber.Length == 1)
                    {
                        // When temp holds only a scale label, the group before it was all zeros,
                        // so that label is replaced rather than kept. For 100000, "00" first
                        // yields " Thousand ", then the leading "1" turns temp into "One Lakh ".
                        if (temp.Trim() == "Thousand" || temp.Trim() == "Lakh  Thousand" || temp.Trim() =="Lakh")
                        {
                            temp = ConvertDigit(p) + thou[count];
                            MyNumber = MyNumber.Substring(0, MyNumber.Length - 1);
                        }
                        else
                        {
                            // Otherwise the new group and its label are prepended to the words
                            // built so far.
                            temp = ConvertDigit(p) + thou[count] + temp;
                            MyNumber = MyNumber.Substring(0, MyNumber.Length - 1);
                        }

                    }
                    else
                    {
                        if (temp.Trim() == "Thousand" || temp.Trim() == "Lakh  Thousand" || temp.Trim() == "Lakh")
                        {

                            temp = ConvertTens(p) + thou[count];
                            MyNumber = MyNumber.Substring(0, MyNumber.Length - 2);
                        }
                        else
                        {
                            if (ConvertTens(p) + thou[count] == "Lakh" || ConvertTens(p) + thou[count] == "Crore")
                            {
                                MyNumber = MyNumber.Substring(0, MyNumber.Length - 2);
                            }
                            else
                            {
                                temp = ConvertTens(p) + thou[count] + temp;
                                MyNumber = MyNumber.Substring(0, MyNumber.Length - 2);
                            }
                        

                        }
                      
                        // count moves to the next even slot of thou only after a two-digit group.
                        // A one-digit group empties MyNumber, so it is always the last.
                        count = count + 2;
                    }

                }

            } while (MyNumber != "");
            // The pieces are joined with spaces even when some are empty, so the result can
            // contain runs of spaces.
            Words = temp + " " + w + " " + Home.curencyname + " " + DecimalWords + "  Only";

            return Words;
        }
        /// <summary>
        /// Expects at least three characters and words the last three. For "405" it gives "Four
        /// Hundred ", then "Five" because the tens digit is zero, trimmed to "Four Hundred Five".
        /// Returns an empty string when the value is zero.
        /// </summary>
        public string ConvertHundreds(string MyNumber)
        {
            string returnValue = "";
            if (float.Parse(MyNumber) == 0)
            {
                return returnValue;
            }
            else
            {
                MyNumber = MyNumber.Substring(MyNumber.Length - 3, 3);
                if (float.Parse(MyNumber.Substring(MyNumber.Length - 3, 1)) != 0)
                {
                    returnValue = ConvertDigit((MyNumber.Substring(MyNumber.Length - 3, 1))) + " Hundred ";
                }
                // A nonzero tens digit hands both last digits to ConvertTens, so teens such as
                // "15" come out as a single word.
                if (float.Parse(MyNumber.Substring(MyNumber.Length - 2, 1)) != 0)
                {
                    returnValue = returnValue + ConvertTens((MyNumber.Substring(MyNumber.Length - 2, 2)));
                }
                else
                {
                    if (float.Parse(MyNumber.Substring(MyNumber.Length - 1, 1)) != 0)
                    {
                        returnValue = returnValue + ConvertDigit((MyNumber.Substring(MyNumber.Length - 1, 1)));
                    }
                }
                return returnValue.Trim();
            }
        }

        /// <summary>
        /// Reads two characters as a two-digit number. A leading 1 picks a teen word by the full
        /// value. Otherwise the tens word, which carries a trailing space, is followed by the units
        /// word, so "40" gives "Forty " and "05" gives "Five".
        /// </summary>
        public string ConvertTens(string MyTens)
        {
            string Result = "";
            int Num = Convert.ToInt32(MyTens);

            int MyTensDigit = Convert.ToInt32(MyTens.Substring(0, 1));
            if (MyTensDigit == 1)
            {
                switch (Num)
                {
                    case 10:
                        Result = "Ten";
                        break;
                    case 11:
                        Result = "Eleven";
                        break;
                    case 12:
                        Result = "Twelve";
                        break;
                    case 13:
                        Result = "Thirteen";
                        break;
                    case 14:
                        Result = "Fourteen";
                        break;
                    case 15:
                        Result = "Fifteen";
                        break;
                    case 16:
                        Result = "Sixteen";
                        break;
                    case 17:
                        Result = "Seventeen";
                        break;
                    case 18:
                        Result = "Eighteen";
                        break;
                    case 19:
                        Result = "Nineteen";
                        break;
                }
            }
            else
            {
                Num = Convert.ToInt32(MyTens.Substring(0, 1));
                switch (Num)
                {
                    case 2:
                        Result = "Twenty ";
                        break;
                    case 3:
                        Result = "Thirty ";
                        break;
                    case 4:
                        Result = "Forty ";
                        break;
                    case 5:
                        Result = "Fifty ";
                        break;
                    case 6:
                        Result = "Sixty ";
                        break;
                    case 7:
                        Result = "Seventy ";
                        break;
                    case 8:
                        Result = "Eighty ";
                        break;
                    case 9:
                        Result = "Ninety ";
                        break;
                }
                string tensMyDigit = MyTens.Substring(1, 1);
                Result = Result + ConvertDigit(tensMyDigit);
            }
            return Result;
        }
        /// <summary>
        /// Maps "1" through "9" to words. Zero and any other value give an empty string, which the
        /// callers use to skip zero digits.
        /// </summary>
        public string ConvertDigit(string MyDigit)
        {
            string Result = "";
            switch (Convert.ToInt32(MyDigit))
            {
                case 1:
                    Result = "One";
                    break;
                case 2:
                    Result = "Two";
                    break;
                case 3:
                    Result = "Three";
                    break;
                case 4:
                    Result = "Four";
                    break;
                case 5:
                    Result = "Five";
                    break;
                case 6:
                    Result = "Six";
                    break;
                case 7:
                    Result = "Seven";
                    break;
                case 8:
                    Result = "Eight";
                    break;
                case 9:
                    Result = "Nine";
                    break;
                default:
                    Result = "";
                    break;
            }
            return Result;
        }
    }
}
