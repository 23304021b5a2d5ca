/*
 * Gives a DatePicker's drop-down calendar the scale the picker itself has on screen. The attached
 * flag adds or removes OnCalendarOpened on CalendarOpened. At each opening that handler takes the
 * calendar from the template part PART_Popup and gets the transform from the picker to its
 * window's root visual. It then uses that transform's x and y scale as the calendar's
 * LayoutTransform.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;

namespace Tortevex.Tsuhan.Common
{
    /// <summary>
    /// DatePicker のカレンダー用添付プロパティ
    /// A window scaled by a LayoutTransform does not scale the DatePicker's drop-down calendar,
    /// which lives in a popup. With CalendarPopupAutoSize the calendar takes the same scale as the
    /// DatePicker each time it opens.
    /// </summary>
    public static class CalendarProperty
    {
        public static readonly DependencyProperty CalendarPopupAutoSizeProperty =
            DependencyProperty.RegisterAttached("CalendarPopupAutoSize", typeof(bool), typeof(CalendarProperty),
                new PropertyMetadata(false, OnCalendarPopupAutoSizeChanged));

        public static bool GetCalendarPopupAutoSize(DependencyObject obj)
        {
            return (bool)obj.GetValue(CalendarPopupAutoSizeProperty);
        }

        public static void SetCalendarPopupAutoSize(DependencyObject obj, bool value)
        {
            obj.SetValue(CalendarPopupAutoSizeProperty, value);
        }

        private static void OnCalendarPopupAutoSizeChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            DatePicker picker = d as DatePicker;
            if (picker == null)
            {
                // On an element that is not a DatePicker the value is stored but has no effect.
                return;
            }
            // WPF calls this only when the value really changes, so setting true twice does not
            // subscribe the handler twice.
            if ((bool)e.NewValue)
            {
                picker.CalendarOpened += OnCalendarOpened;
            }
            else
            {
                picker.CalendarOpened -= OnCalendarOpened;
            }
        }

        private static void OnCalendarOpened(object sender, RoutedEventArgs e)
        {
            DatePicker picker = (DatePicker)sender;
            Popup popup = picker.Template.FindName("PART_Popup", picker) as Popup;
            Visual root = PresentationSource.FromVisual(picker)?.RootVisual;
            FrameworkElement calendar = popup?.Child as FrameworkElement;
            if (calendar == null || root == null)
            {
                return;
            }
            // M11 and M22 are the x and y scale. For example, window content under
            // ScaleTransform(1.5, 1.5) gives M11 = M22 = 1.5, so the calendar is drawn one and a
            // half times larger. Any offset in the matrix is not used.
            Matrix matrix = ((Transform)picker.TransformToAncestor(root)).Value;
            calendar.LayoutTransform = new ScaleTransform(matrix.M11, matrix.M22);
        }
    }
}
