// Stand-in for the GrapeCity ActiveReports 7 report controls (namespace SectionReportModel): Label, TextBox,
// Barcode, Line and Shape with the properties the reports set and read. Bound controls take their DataField's
// value when their section is formatted; Font follows the CSS-like Style and the report's "Normal" rule.
// Nothing is drawn.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using GrapeCity.ActiveReports.Document.Section;

namespace GrapeCity.ActiveReports.SectionReportModel
{
    /// <summary>
    /// Most of these controls only store the properties set on them. Bind formats a row value into
    /// Text: DBNull gives an empty string, and a TextBox also keeps the raw Value and applies
    /// OutputFormat. A TextControl with no Font set builds one from the report's "Normal" rule and
    /// then its own Style, where later declarations win. Setting Style drops any Font that was set
    /// before. Only font-family, font-size in pt, font-weight and font-style are read, and Arial at
    /// 10 points is the fallback.
    /// </summary>
    public enum LineStyle
    {
        Solid,
        Dash,
        Dot
    }

    public enum SummaryType
    {
        None,
        SubTotal,
        GrandTotal,
        PageCount
    }

    public enum SummaryRunning
    {
        None,
        Group,
        All
    }

    public enum BarCodeStyle
    {
        JapanesePostal,
        EAN128FNC1
    }

    public abstract class ARControl : ISupportInitialize
    {
        public string Name { get; set; }
        public float Left { get; set; }
        public float Top { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        public bool Visible { get; set; } = true;
        public object Tag { get; set; }
        public string DataField { get; set; }

        internal Section Section { get; set; }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        /// <summary>Takes the value of the control's DataField for the current row.</summary>
        internal virtual void Bind(object value) { }

        internal static string FormatValue(object value, string format)
        {
            if (value == null || value is DBNull) return string.Empty;
            var formattable = value as IFormattable;
            if (!string.IsNullOrEmpty(format) && formattable != null) return formattable.ToString(format, CultureInfo.CurrentCulture);
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }
    }

    /// <summary>A control that shows text in a font taken from its Style unless one is set.</summary>
    public abstract class TextControl : ARControl
    {
        private Font _font;
        private string _style;

        public string Text { get; set; }
        public string HyperLink { get; set; }
        public bool MultiLine { get; set; }
        public bool ShrinkToFit { get; set; }
        public TextAlignment Alignment { get; set; }

        public string Style
        {
            get { return _style; }
            set { _style = value; _font = null; }
        }

        public Font Font
        {
            get { return _font ?? StyleFont(); }
            set { _font = value; }
        }

        private Font StyleFont()
        {
            string family = null, size = null, weight = null, italic = null;
            DDCssLib.StyleSheetRule normal = null;
            if (Section != null && Section.Report != null) normal = Section.Report.StyleSheet.Find("Normal");
            foreach (var css in new[] { normal == null ? null : normal.Css, _style })
            {
                if (css == null) continue;
                foreach (var declaration in css.Split(';'))
                {
                    int colon = declaration.IndexOf(':');
                    if (colon < 0) continue;
                    string key = declaration.Substring(0, colon).Trim().ToLowerInvariant();
                    string value = declaration.Substring(colon + 1).Trim().Trim('"');
                    if (value == "inherit") continue;
                    if (key == "font-family") family = value;
                    else if (key == "font-size") size = value;
                    else if (key == "font-weight") weight = value;
                    else if (key == "font-style") italic = value;
                }
            }
            float points = 10f, parsed;
            if (size != null && size.EndsWith("pt")
                && float.TryParse(size.Substring(0, size.Length - 2), NumberStyles.Float, CultureInfo.InvariantCulture, out parsed))
            {
                points = parsed;
            }
            var style = FontStyle.Regular;
            if (weight == "bold") style |= FontStyle.Bold;
            if (italic == "italic") style |= FontStyle.Italic;
            return new Font(family ?? "Arial", points, style, GraphicsUnit.Point);
        }
    }

    public class Label : TextControl
    {
        public bool RightToLeft { get; set; }

        internal override void Bind(object value)
        {
            Text = FormatValue(value, null);
        }
    }

    public class TextBox : TextControl
    {
        private object _value;

        public string OutputFormat { get; set; }
        public bool CanGrow { get; set; }
        public bool CanShrink { get; set; }
        public SummaryType SummaryType { get; set; }
        public SummaryRunning SummaryRunning { get; set; }
        public string SummaryGroup { get; set; }

        /// <summary>Setting the value also sets Text, formatted with OutputFormat.</summary>
        public object Value
        {
            get { return _value; }
            set { _value = value; Text = FormatValue(value, OutputFormat); }
        }

        internal decimal Sum { get; set; }

        internal override void Bind(object value)
        {
            Value = value;
        }
    }

    public class Barcode : ARControl
    {
        private readonly Code128Options _code128 = new Code128Options();

        public string Text { get; set; }
        public BarCodeStyle Style { get; set; }
        public Font Font { get; set; }
        public bool AutoSize { get; set; }
        public float BarHeight { get; set; }
        public float QuietZoneBottom { get; set; }
        public float QuietZoneLeft { get; set; }
        public float QuietZoneRight { get; set; }
        public float QuietZoneTop { get; set; }
        public Code128Options Code128 { get { return _code128; } }

        internal override void Bind(object value)
        {
            Text = FormatValue(value, null);
        }
    }

    public class Code128Options
    {
        public int BarAdjust { get; set; }
        public int Dpi { get; set; }
        public int ModuleSize { get; set; }
    }

    public class Line : ARControl
    {
        public float X1 { get; set; }
        public float X2 { get; set; }
        public float Y1 { get; set; }
        public float Y2 { get; set; }
        public float LineWeight { get; set; } = 1f;
        public Color LineColor { get; set; } = Color.Black;
        public LineStyle LineStyle { get; set; }
        public bool AnchorBottom { get; set; }
    }

    public class Shape : ARControl
    {
        public Color BackColor { get; set; } = Color.Transparent;
        public Color LineColor { get; set; } = Color.Black;
        public float LineWeight { get; set; } = 1f;
        public float RoundingRadius { get; set; }
    }
}
