/*
 * Measures and cuts strings by Shift_JIS byte positions. MidB and CheckMultiByteChar walk the
 * string char by char, encoding each char alone to get its byte size and adding it to a running
 * 1-based position. LeftB and MidB(value, start) call MidB(value, start, length), and InStrB turns
 * a char index back into a byte position.
 */
using System.Text;
using Microsoft.VisualBasic;

namespace Tortevex.Tsuhan.Common
{
    /// <summary>
    /// Shift_JIS(コードページ 932)のバイト単位文字列操作
    /// Byte positions are 1-based like VB's MidB. A cut never splits a double-byte character:
    /// only the characters that lie wholly inside the byte range are returned.
    /// </summary>
    public class ShiftJis
    {
        /// <summary>
        /// CheckMultiByteChar の結果
        /// </summary>
        public enum CharCode
        {
            /// <summary>1バイト文字(範囲外を含む)</summary>
            ANK = 1,
            /// <summary>2バイト文字の1バイト目</summary>
            ANK2BYTE = 2,
            /// <summary>
            /// Several names share each value, so each compares equal to its aliases.
            /// </summary>
            Double1 = 2,
            MULTI_BUTE_HEAD = 2,
            LeadByte = 2,
            /// <summary>2バイト文字の2バイト目</summary>
            KANJI = 3,
            Double2 = 3,
            MULTI_BUTE_LAST = 3,
            TrailByte = 3
        }

        private Encoding _encoding = Encoding.GetEncoding(932);

        /// <summary>Shift_JIS エンコーディング</summary>
        public Encoding Encoding
        {
            get { return _encoding; }
        }

        /// <summary>バイト数</summary>
        public int LenB(string value)
        {
            return string.IsNullOrEmpty(value) ? 0 : _encoding.GetByteCount(value);
        }

        /// <summary>先頭から length バイト</summary>
        public string LeftB(string value, int length)
        {
            return MidB(value, 1, length);
        }

        /// <summary>start バイト目から最後まで</summary>
        public string MidB(string value, int start)
        {
            return MidB(value, start, LenB(value));
        }

        /// <summary>start バイト目から length バイト</summary>
        public string MidB(string value, int start, int length)
        {
            StringBuilder builder = new StringBuilder();
            int pos = 1;
            foreach (char c in value ?? string.Empty)
            {
                int size = _encoding.GetByteCount(c.ToString());
                // A char is kept only when all its bytes lie from start to start + length - 1. For
                // "aあb", start 2 and length 2 keep "あ" (bytes 2-3). Start 3 drops "あ" because it
                // begins at byte 2, and gives "b".
                if (start <= pos && pos + size <= start + length)
                {
                    builder.Append(c);
                }
                pos += size;
            }
            return builder.ToString();
        }

        /// <summary>start バイト目以降で find が現れるバイト位置(なければ 0)</summary>
        public int InStrB(string value, string find, int start, CompareMethod compare)
        {
            string rest = MidB(value, start);
            int found = Strings.InStr(rest, find, compare);
            if (found == 0)
            {
                return 0;
            }
            // This is the byte offset of rest within value, plus the bytes before the match in
            // rest, plus 1. For "aあb", find "b" and start 3: rest is "b" and found is 1, so 4 - 1
            // + 0 + 1 = 4.
            return LenB(value) - LenB(rest) + LenB(Strings.Left(rest, found - 1)) + 1;
        }

        /// <summary>position バイト目が何の一部かを返す</summary>
        public CharCode CheckMultiByteChar(string value, int position)
        {
            int pos = 1;
            foreach (char c in value ?? string.Empty)
            {
                int size = _encoding.GetByteCount(c.ToString());
                if (position < pos + size)
                {
                    // A position of 0 or less also ends here as ANK, and a position past the end
                    // falls out of the loop as ANK. For "aあ", 2 gives ANK2BYTE and 3 gives KANJI.
                    if (size == 1 || position < pos)
                    {
                        return CharCode.ANK;
                    }
                    return position == pos ? CharCode.ANK2BYTE : CharCode.KANJI;
                }
                pos += size;
            }
            return CharCode.ANK;
        }
    }
}
