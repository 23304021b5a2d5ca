/*
 * Draws a placeholder by making the TextBox's Background a VisualBrush of a grey TextBlock while
 * the text is empty. Once text appears, that local Background is cleared. Changing PlaceholderText
 * hooks OnTextChanged and redraws at once. After that, every text change goes through
 * ShowPlaceholder, which either builds a new brush or clears it.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Tortevex.Tsuhan.Common
{
    /// <summary>
    /// TextBox の透かし文字
    /// While the TextBox is empty, PlaceholderText shows in grey as its background. An empty
    /// PlaceholderText leaves the background alone.
    /// </summary>
    public static class TextBoxWatermarkBehavior
    {
        public static readonly DependencyProperty PlaceholderTextProperty =
            DependencyProperty.RegisterAttached("PlaceholderText", typeof(string), typeof(TextBoxWatermarkBehavior),
                new PropertyMetadata(string.Empty, OnPlaceholderTextChanged));

        public static string GetPlaceholderText(DependencyObject obj)
        {
            return (string)obj.GetValue(PlaceholderTextProperty);
        }

        public static void SetPlaceholderText(DependencyObject obj, string value)
        {
            obj.SetValue(PlaceholderTextProperty, value);
        }

        private static void OnPlaceholderTextChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            TextBox textBox = d as TextBox;
            if (textBox != null)
            {
                textBox.TextChanged -= OnTextChanged;
                textBox.TextChanged += OnTextChanged;
                // The redraw happens at once, so an already empty box shows the new text without
                // waiting for a change.
                ShowPlaceholder(textBox);
            }
        }

        private static void OnTextChanged(object sender, TextChangedEventArgs e)
        {
            ShowPlaceholder((TextBox)sender);
        }

        private static void ShowPlaceholder(TextBox textBox)
        {
            if (string.IsNullOrEmpty(textBox.Text) && !string.IsNullOrEmpty(GetPlaceholderText(textBox)))
            {
                TextBlock placeholder = new TextBlock();
                placeholder.Text = GetPlaceholderText(textBox);
                placeholder.Foreground = Brushes.Gray;
                // Font family and size are copied when the brush is built, so later font changes
                // show only after the brush is rebuilt.
                placeholder.FontFamily = textBox.FontFamily;
                placeholder.FontSize = textBox.FontSize;
                placeholder.Margin = new Thickness(3, 0, 0, 0);
                VisualBrush brush = new VisualBrush(placeholder);
                // Stretch.None keeps the text at its own size instead of filling the box. The text
                // is left-aligned, and centred vertically by the brush's default.
                brush.Stretch = Stretch.None;
                brush.AlignmentX = AlignmentX.Left;
                textBox.Background = brush;
            }
            else
            {
                // ClearValue removes the local value, so the background from the style or template
                // shows again.
                textBox.ClearValue(Control.BackgroundProperty);
            }
        }
    }
}
