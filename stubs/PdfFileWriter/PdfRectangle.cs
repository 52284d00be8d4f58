// Stand-in for the PdfFileWriter library: a rectangle in the document's unit, origin at the bottom left of the page.
namespace PdfFileWriter
{
    public class PdfRectangle
    {
        public PdfRectangle(double Left, double Bottom, double Right, double Top)
        {
            this.Left = Left;
            this.Bottom = Bottom;
            this.Right = Right;
            this.Top = Top;
        }

        public double Bottom { get; set; }

        public double Left { get; set; }

        public double Right { get; set; }

        public double Top { get; set; }
    }
}
