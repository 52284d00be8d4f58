// Stand-in for the PdfFileWriter library: how a table cell is drawn.
using System.Drawing;

namespace PdfFileWriter
{
    public class PdfTableStyle
    {
        public PdfTableStyle()
        {
        }

        public PdfTableStyle(PdfTableStyle Other)
        {
            Alignment = Other.Alignment;
            BackgroundColor = Other.BackgroundColor;
            ForegroundColor = Other.ForegroundColor;
            MultiLineText = Other.MultiLineText;
            TextBoxPageBreakLines = Other.TextBoxPageBreakLines;
        }

        public ContentAlignment Alignment { get; set; } = ContentAlignment.TopLeft;

        public Color BackgroundColor { get; set; } = Color.Empty;

        public Color ForegroundColor { get; set; } = Color.Black;

        public bool MultiLineText { get; set; }

        public int TextBoxPageBreakLines { get; set; }
    }
}
