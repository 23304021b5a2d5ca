using System;

namespace Tortevex.Tsuhan.Common
{
    /// <summary>
    /// 数値ライブラリ
    /// 　指定した小数点以下の桁数に端数を丸めるライブラリ
    /// </summary>
    public class NumberLib
    {

        /// <summary>
        /// 数値ライブラリ　コンストラクタ
        /// </summary>
        public NumberLib()
        {
        }

        /// <summary>
        /// 数値を四捨五入し、指定した小数点以下の桁数に丸めます。
        /// </summary>
        /// <param name="value">丸める対象の数値</param>
        /// <param name="digits">返される値に含まれる小数点以下の桁数</param>
        /// <returns>digits 桁に丸められた value に等しい小数</returns>
        public static decimal Round(decimal value, int digits)
        {
            // Scales so the target digit sits at the ones place; digits 2 gives 100, so 1.235
            // becomes 123.5 before rounding.
            decimal scale = (decimal)Math.Pow(10, digits);
            if (decimal.Compare(value, 0) > 0)
            {
                // The work is done in decimal, so a value exactly on the half is compared exactly
                // and rounds up.
                return decimal.Floor(value * scale + 0.5m) / scale;
            }
            else
            {
                // Zero and negatives subtract 0.5 then take the ceiling, so halves round away from
                // zero: -1.5 becomes -2, and 1.5 on the other branch becomes 2.
                return decimal.Ceiling(value * scale - 0.5m) / scale;
            }
        }

        /// <summary>
        /// 数値を四捨五入し、小数点以下の桁数を0に丸めます。
        /// </summary>
        /// <param name="value">丸める対象の数値</param>
        /// <returns>0 桁に丸められた value に等しい小数</returns>
        public static decimal Round(decimal value)
        {
            return Round(value, 0);
        }

        /// <summary>
        /// 数値を繰上げ、指定した小数点以下の桁数に丸めます。
        /// </summary>
        /// <param name="value">丸める対象の数値</param>
        /// <param name="digits">返される値に含まれる小数点以下の桁数</param>
        /// <returns>digits 桁に丸められた value に等しい小数</returns>
        public static decimal RoundUp(decimal value, int digits)
        {
            decimal scale = (decimal)Math.Pow(10, digits);
            if (decimal.Compare(value, 0) > 0)
            {
                // Rounding up here means away from zero: 1.21 at digits 1 gives 1.3, and -1.21 at
                // digits 1 gives -1.3.
                return decimal.Ceiling(value * scale) / scale;
            }
            else
            {
                return decimal.Floor(value * scale) / scale;
            }
        }

        /// <summary>
        /// 数値を繰上げ、小数点以下の桁数を0に丸めます。
        /// </summary>
        /// <param name="value">丸める対象の数値</param>
        /// <returns>0 桁に丸められた value に等しい小数</returns>
        public static decimal RoundUp(decimal value)
        {
            return RoundUp(value, 0);
        }

        /// <summary>
        /// 数値を切捨て、指定した小数点以下の桁数に丸めます。
        /// </summary>
        /// <param name="value">丸める対象の数値</param>
        /// <param name="digits">返される値に含まれる小数点以下の桁数</param>
        /// <returns>digits 桁に丸められた value に等しい小数</returns>
        public static decimal RoundOff(decimal value, int digits)
        {
            decimal scale = (decimal)Math.Pow(10, digits);
            if (decimal.Compare(value, 0) > 0)
            {
                // Rounding off means toward zero: 1.29 at digits 1 gives 1.2, and -1.29 at
                // digits 1 gives -1.2.
                return decimal.Floor(value * scale) / scale;
            }
            else
            {
                return decimal.Ceiling(value * scale) / scale;
            }
        }

        /// <summary>
        /// 数値を切捨て、小数点以下の桁数を0に丸めます。
        /// </summary>
        /// <param name="value">丸める対象の数値</param>
        /// <returns>0 桁に丸められた value に等しい小数</returns>
        public static decimal RoundOff(decimal value)
        {
            return RoundOff(value, 0);
        }
    }
}
