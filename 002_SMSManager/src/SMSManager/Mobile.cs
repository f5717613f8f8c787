/*
 * Cleans free-form lists of phone numbers into one comma-separated string of accepted numbers.
 * FilterNumbers first rewrites a set of alternative separator characters and sequences to commas,
 * then splits the text and optionally drops exact duplicates. Each piece then goes through
 * IsTrueNumber, which normalizes the piece in place through its ref parameter and decides whether
 * to keep it. The accepted pieces are rejoined in their original order and written back to the
 * caller's string.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace SMSManager
{
    public class Mobile
    {
        /// <summary>
        /// _Numbers is both input and output and must not be null, since Contains is called on it
        /// directly. An empty input splits into one empty piece, which is rejected, so the result
        /// is "".
        /// </summary>
        public static void FilterNumbers(ref string _Numbers, bool RemoveReapeatedNumbers = false)
        {
            //change different form of , to ,
            if(_Numbers.Contains("،"))
            {
                _Numbers = _Numbers.Replace("،", ",");
            }
            if (_Numbers.Contains("‚"))
            {
                _Numbers = _Numbers.Replace("‚", ",");
            }
            if (_Numbers.Contains("˛"))
            {
                _Numbers = _Numbers.Replace("˛", ",");
            }
            if (_Numbers.Contains("؛"))
            {
                _Numbers = _Numbers.Replace("؛", ",");
            }
            if (_Numbers.Contains("¸"))
            {
                _Numbers = _Numbers.Replace("¸", ",");
            }
            if (_Numbers.Contains("،"))
            {
                _Numbers = _Numbers.Replace("،", ",");
            }
            if (_Numbers.Contains("ج‚"))
            {
                _Numbers = _Numbers.Replace("ج‚", ",");
            }
            if (_Numbers.Contains("˝"))
            {
                _Numbers = _Numbers.Replace("˝", ",");
            }
            if (_Numbers.Contains("ĂŻ"))
            {
                _Numbers = _Numbers.Replace("ĂŻ", ",");
            }
            if (_Numbers.Contains("ÔÂ"))
            {
                _Numbers = _Numbers.Replace("ÔÂ", ",");
            }
            if (_Numbers.Contains("ªÅ”"))
            {
                _Numbers = _Numbers.Replace("ªÅ”", ",");
            }
            if (_Numbers.Contains("±â…"))
            {
                _Numbers = _Numbers.Replace("±â…", ",");
            }
            if (_Numbers.Contains("µ√¡"))
            {
                _Numbers = _Numbers.Replace("µ√¡", ",");
            }
            if (_Numbers.Contains("¥√‚"))
            {
                _Numbers = _Numbers.Replace("¥√‚", ",");
            }

            // After the separator rewrite, a comma is the only delimiter left.
            string[] tmp = _Numbers.Split(',');
            if (RemoveReapeatedNumbers)
            {
                // Distinct compares the raw pieces before IsTrueNumber normalizes them, so it
                // drops only pieces that are already character-for-character equal.
                tmp = tmp.Distinct().ToArray();
            }
            string strNumbers = string.Empty;
            foreach (string item in tmp)
            {
                string number = item;
                // The normalized form, not the original piece, is what gets joined into the
                // result.
                if (IsTrueNumber(ref number))
                {
                    if (strNumbers == string.Empty)
                    {
                        strNumbers = number;
                    }
                    else
                    {
                        strNumbers = strNumbers + "," + number;
                    }
                }
            }
            _Numbers = strNumbers;
        }

        /// <summary>
        /// Strips punctuation and spacing, normalizes the prefix and checks the length; strNumber
        /// is rewritten even when the method returns false.
        /// </summary>
        public static bool IsTrueNumber(ref string strNumber)
        {
            strNumber = strNumber.Replace("‚", string.Empty);
            strNumber = strNumber.Replace("،", string.Empty);
            strNumber = strNumber.Replace("ج‚", string.Empty);
            strNumber = strNumber.Replace("¸", string.Empty);
            strNumber = strNumber.Replace("{", string.Empty);
            strNumber = strNumber.Replace("}", string.Empty);
            strNumber = strNumber.Replace("(", string.Empty);
            strNumber = strNumber.Replace(")", string.Empty);
            strNumber = strNumber.Replace("-", string.Empty);
            strNumber = strNumber.Replace("[", string.Empty);
            strNumber = strNumber.Replace("]", string.Empty);
            strNumber = strNumber.Replace("ĂŻ", string.Empty);
            strNumber = strNumber.Replace("+", string.Empty);
            strNumber = strNumber.Replace(" ", string.Empty);
            strNumber = strNumber.Trim();
            // After this regex only ASCII letters and digits remain, so "(0912) 345-6789" becomes
            // "09123456789".
            strNumber = Regex.Replace(strNumber, @"[^0-9a-zA-Z]+", "");
            strNumber = Regex.Replace(strNumber, @"(\s+)", "");
            // This length test runs before leading zeros are removed, so a string of 9 or more
            // characters continues even if most of it is leading zeros.
            if (strNumber.Length <= 8)
            {
                return false;
            }
            // Removes every leading zero, e.g. "09123456789" becomes "9123456789".
            while (true)
            {
                if (strNumber.StartsWith("0"))
                {
                    strNumber = strNumber.Remove(0, 1);
                    continue;
                }
                if (strNumber.StartsWith("+"))
                {
                    strNumber = strNumber.Remove(0, 1);
                    continue;
                }
                break;
            }

            // Drops the third character when the number starts with "9809": "9809123456789"
            // becomes "989123456789", 12 characters, which then passes the range checks.
            if (strNumber.StartsWith("9809"))
            {
                strNumber = strNumber.Remove(2, 1);
            }
            if (strNumber.StartsWith("009891"))
            {
                strNumber = strNumber.Remove(0, 4);
                strNumber = "+98" + strNumber;
            }
            // A bare 9-digit number beginning "91" gets "98" in front, so "912345678" becomes
            // "98912345678".
            if (!strNumber.StartsWith("98") && strNumber.Length == 9 && strNumber.StartsWith("91"))
            {
                strNumber = "98" + strNumber;
            }
            if (strNumber.StartsWith("+98") && !(strNumber.Length == 12))
            {
                return false;
            }
            // Accepted numbers end up with 9 to 15 characters inclusive; e.g. "9123456789" (10
            // characters) is kept as is.
            if (strNumber.Length < 9)
            {
                return false;
            }
            if (strNumber.Length > 15)
            {
                return false;
            }
            return true;
        }
    }
}
