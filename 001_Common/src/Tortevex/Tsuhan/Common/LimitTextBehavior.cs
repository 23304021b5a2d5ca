/*
 * Keeps a TextBox's text within a Shift_JIS byte count. Setting MaxLength hooks OnTextChanged,
 * which measures each new text with ShiftJis.LenB. When the text is over the limit, the handler
 * replaces it with ShiftJis.LeftB's cut and restores the caret.
 */
using System.Windows;
using System.Windows.Controls;

namespace Tortevex.Tsuhan.Common
{
    /// <summary>
    /// TextBox の入力バイト数制限
    /// MaxLength counts Shift_JIS bytes, as the database fields do; 0 means no limit. Text over the
    /// limit, typed or pasted, is cut back to it.
    /// </summary>
    public static class LimitTextBehavior
    {
        public static readonly DependencyProperty MaxLengthProperty =
            DependencyProperty.RegisterAttached("MaxLength", typeof(int), typeof(LimitTextBehavior),
                new PropertyMetadata(0, OnMaxLengthChanged));

        public static int GetMaxLength(DependencyObject obj)
        {
            return (int)obj.GetValue(MaxLengthProperty);
        }

        public static void SetMaxLength(DependencyObject obj, int value)
        {
            obj.SetValue(MaxLengthProperty, value);
        }

        private static void OnMaxLengthChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            TextBox textBox = d as TextBox;
            if (textBox != null)
            {
                // Removing before adding keeps a single subscription however often MaxLength
                // changes. The handler stays hooked after MaxLength goes back to 0, and then does
                // nothing.
                textBox.TextChanged -= OnTextChanged;
                textBox.TextChanged += OnTextChanged;
            }
        }

        private static void OnTextChanged(object sender, TextChangedEventArgs e)
        {
            TextBox textBox = (TextBox)sender;
            int maxLength = GetMaxLength(textBox);
            ShiftJis sjis = new ShiftJis();
            // With MaxLength 5, "あいう" is 6 bytes, so it becomes "あい" (4 bytes), because the cut
            // never splits a character. Setting Text raises TextChanged again, and that call finds
            // the text within the limit.
            if (0 < maxLength && maxLength < sjis.LenB(textBox.Text))
            {
                int caret = textBox.CaretIndex;
                textBox.Text = sjis.LeftB(textBox.Text, maxLength);
                textBox.CaretIndex = System.Math.Min(caret, textBox.Text.Length);
            }
        }
    }
}
