// Stand-in for the GrapeCity ActiveReports 7 document types (SectionDocument, Document.Section.Page and the
// page enums) and Printing.Printer. A document holds no pages; the printer is a plain PrintDocument.
using System.Drawing;
using System.Drawing.Printing;

namespace GrapeCity.ActiveReports.Document
{
    public class SectionDocument
    {
        private readonly Printing.Printer _printer = new Printing.Printer();

        public string Name { get; set; }
        public Printing.Printer Printer { get { return _printer; } }
    }
}

namespace GrapeCity.ActiveReports.Document.Section
{
    public enum PageOrientation
    {
        Portrait,
        Landscape
    }

    public enum TextAlignment
    {
        Left,
        Right,
        Center
    }

    /// <summary>The page being formatted; it measures text in inches.</summary>
    public class Page
    {
        public SizeF MeasureText(string text, Font font)
        {
            using (var bitmap = new Bitmap(1, 1))
            using (var graphics = Graphics.FromImage(bitmap))
            {
                graphics.PageUnit = GraphicsUnit.Pixel;
                var size = graphics.MeasureString(text, font);
                return new SizeF(size.Width / graphics.DpiX, size.Height / graphics.DpiY);
            }
        }
    }
}

namespace GrapeCity.ActiveReports.Printing
{
    public class Printer : PrintDocument
    {
        public string PrinterName
        {
            get { return PrinterSettings.PrinterName; }
            set { PrinterSettings.PrinterName = value; }
        }

        public PaperKind PaperKind { get; set; }
    }
}
