// Stand-in for the PdfFileWriter library: what is drawn on a page; positions in the document's unit from the bottom left.
using System.Drawing;
using PdfSharp.Drawing;

namespace PdfFileWriter
{
    public class PdfContents
    {
        private readonly PdfDocument document;

        public PdfContents(PdfPage Page)
        {
            document = Page.Document;
            Graphics = XGraphics.FromPdfPage(Page.Page);
            document.AddContents(this);
        }

        internal static XColor Convert(Color Color)
        {
            return XColor.FromArgb(Color.A, Color.R, Color.G, Color.B);
        }

        internal void DrawLine(double X1, double Y1, double X2, double Y2, double Width, Color Color)
        {
            Graphics.DrawLine(new XPen(Convert(Color), Width * document.ScaleFactor), X(X1), Y(Y1), X(X2), Y(Y2));
        }

        internal void DrawRectangle(double Left, double Bottom, double Right, double Top, double LineWidth, Color LineColor, Color FillColor)
        {
            XPen pen = LineWidth > 0 ? new XPen(Convert(LineColor), LineWidth * document.ScaleFactor) : null;
            XBrush brush = FillColor.IsEmpty ? null : new XSolidBrush(Convert(FillColor));
            Graphics.DrawRectangle(pen, brush, X(Left), Y(Top), (Right - Left) * document.ScaleFactor, (Top - Bottom) * document.ScaleFactor);
        }

        // Draws Text with its baseline at PosY; returns its width.
        public double DrawText(PdfFont Font, double FontSize, double PosX, double PosY, TextJustify Justify, DrawStyle DrawStyle, Color TextColor, string Text)
        {
            double width = Font.TextWidth(FontSize, Text);
            double left = Justify == TextJustify.Center ? PosX - width / 2 : Justify == TextJustify.Right ? PosX - width : PosX;
            Graphics.DrawString(Text, Font.XFont(FontSize), new XSolidBrush(Convert(TextColor)), X(left), Y(PosY), XStringFormats.BaseLineLeft);
            return width;
        }

        internal XGraphics Graphics { get; }

        private double X(double PosX)
        {
            return PosX * document.ScaleFactor;
        }

        private double Y(double PosY)
        {
            return document.PageHeightPoints - PosY * document.ScaleFactor;
        }
    }
}
