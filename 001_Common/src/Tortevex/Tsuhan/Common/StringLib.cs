using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.VisualBasic;

namespace Tortevex.Tsuhan.Common
{
    /// <summary>
    /// 文字列ライブラリ
    /// A VB module to VB callers: files that import Tortevex.Tsuhan.Common call its members bare.
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class StringLib
    {
        /// <summary>
        /// A fixed culture keeps CompareText results the same on every machine.
        /// </summary>
        private static CultureInfo ci = new CultureInfo("ja-JP");

        private static Regex numReg = new Regex("[^0-9]");

        /// <summary>
        /// Matches ASCII control characters 0-31 and 127, including tab, CR and LF.
        /// </summary>
        private static Regex contReg = new Regex("[\\x00-\\x1F\\x7F]");

        /// <summary>
        /// TryParse sets the result to 0 on failure, so null, empty, non-numeric and out-of-range
        /// input all give 0, e.g. "256" gives 0. The same applies to the other EmptyToZero functions.
        /// </summary>
        public static byte EmptyToZeroB(string target)
        {
            byte wordByte = 0;
            byte.TryParse(target, out wordByte);
            return wordByte;
        }

        public static short EmptyToZeroS(string target)
        {
            short wordShort = 0;
            short.TryParse(target, out wordShort);
            return wordShort;
        }

        public static int EmptyToZeroI(this string target)
        {
            int wordInt = 0;
            int.TryParse(target, out wordInt);
            return wordInt;
        }

        public static long EmptyToZeroL(string target)
        {
            long wordLong = 0;
            long.TryParse(target, out wordLong);
            return wordLong;
        }

        /// <summary>
        /// Parsed with the current culture's decimal separator.
        /// </summary>
        public static decimal EmptyToZeroD(string target)
        {
            decimal wordDecimal = 0;
            decimal.TryParse(target, out wordDecimal);
            return wordDecimal;
        }

        public static string NullToEmpty(string target)
        {
            if (string.IsNullOrEmpty(target))
            {
                return string.Empty;
            }
            return target;
        }

        /// <summary>CSVデータ用エスケープ</summary>
        /// <param name="value">変更対象文字列</param>
        /// <returns>エスケープ文字列</returns>
        public static string EscapeForCSV(string value)
        {
            // Doubles quotes and turns CRLF into LF, e.g. a"b becomes a""b. It does not add the
            // enclosing quotes.
            StringBuilder builder = new StringBuilder(value);
            builder.Replace("\"", "\"\"");
            builder.Replace(Constants.vbCrLf, Constants.vbLf);
            return builder.ToString();
        }

        /// <summary>文字列から数値のみ抽出</summary>
        /// <param name="value">変換対象文字列</param>
        /// <returns>数値のみの文字列</returns>
        public static string PicupNum(string value)
        {
            // Full-width digits are narrowed first so they survive. Signs and dots are removed, e.g.
            // "１a2-3.4" gives "1234".
            return numReg.Replace(Strings.StrConv(value, VbStrConv.Narrow), string.Empty);
        }

        public static int CompareText(string strA, string strB)
        {
            // Hiragana and katakana, and full and half width, compare equal. Case still matters.
            return string.Compare(strA, strB, ci, CompareOptions.IgnoreKanaType | CompareOptions.IgnoreWidth);
        }

        public static int IndexOfText(string words, string value)
        {
            // Ignores case but not width, unlike CompareText.
            return words.IndexOf(value, System.StringComparison.CurrentCultureIgnoreCase);
        }

        /// <summary>
        ///     制御文字を全て除く
        /// </summary>
        public static string RemoveControlChar(string value)
        {
            return contReg.Replace(value, string.Empty);
        }

        /// <summary>文字列指定長さカット</summary>
        /// <param name="value">カット対象文字列</param>
        /// <param name="length">カット後文字列長さ</param>
        /// <returns>カット後文字列</returns>
        public static string CutString(string value, int length)
        {
            // Length counts UTF-16 chars. A negative length throws.
            StringBuilder builder = new StringBuilder(value);
            if (length < builder.Length)
            {
                builder.Length = length;
            }

            return builder.ToString();
        }

        /// <summary>数値確認</summary>
        /// <param name="value">対象文字列</param>
        /// <returns>true : 数値のみ, false : 数値以外混入</returns>
        public static bool IsNumeric(string value)
        {
            // null throws here. An empty string returns true. A minus sign returns false.
            if (-1 < value.IndexOf('.'))
            {
                //小数点が存在の場合
                if (value.IndexOf('.') == 0 || value.IndexOf('.') != value.LastIndexOf('.') || value.LastIndexOf('.') == value.Length - 1)
                {
                    return false;
                }
                foreach (char f in value)
                {
                    if (48 > Strings.Asc(f) || Strings.Asc(f) > 57)
                    {
                        // 0-9以外の場合
                        if (Strings.Asc(f) != 46)
                        {
                            return false;
                        }
                    }
                }
            }
            else
            {
                // Full-width digits fail, because narrowing changes them, e.g. "１２" gives "12".
                if (PicupNum(value) != value)
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>文字列から数値のみ抽出</summary>
        /// <param name="value">抽出対象文字列</param>
        /// <returns>統合数値</returns>
        public static int ValI(string value)
        {
            string buff = string.Empty;

            // Reads leading digits only, e.g. "12ab3" gives 12 and "a12" gives 0. A digit run too
            // large for int gives 0.
            foreach (char f in value)
            {
                if (char.IsDigit(f))
                {
                    buff += f;
                }
                else
                {
                    break;
                }
            }
            return StringLib.EmptyToZeroI(buff);
        }

        /// <summary>比較用文字列生成</summary>
        /// <param name="value">変換対象</param>
        /// <returns>比較用文字列</returns>
        public static string MakeCompareString(string value)
        {
            StringBuilder builder = new StringBuilder(value);
            // CR, LF and tab are removed, and the full-width space U+3000 becomes an ASCII space.
            builder.Replace(Constants.vbCr, string.Empty).Replace(Constants.vbLf, string.Empty).Replace(Constants.vbTab, string.Empty).Replace('\u3000', ' ');
            return builder.ToString();
        }
    }
}
