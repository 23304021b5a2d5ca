using System;
using System.Globalization;
using System.Windows.Data;

namespace Tortevex.Tsuhan.Common
{
    /// <summary>
    /// 日時のツールチップ表示用コンバータ
    /// A date cell shows the day only; its tool tip shows the date with the time. Anything that is
    /// not a date (DBNull, empty) gives no tool tip.
    /// </summary>
    public class DatetimeToolTipConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value is DateTime)
            {
                return ((DateTime)value).ToString(Constant.FORMAT_YMDTIME);
            }
            return null;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
