// Stand-in for the PdfFileWriter library: what draws the frame and the grid lines of a table.
using System.Drawing;

namespace PdfFileWriter
{
    public class PdfTableBorder
    {
        internal Color FrameColor { get; private set; } = Color.Black;

        internal double FrameWidth { get; private set; }

        internal Color GridColor { get; private set; } = Color.Black;

        internal double GridWidth { get; private set; }

        public void SetAllBorders(double FrameWidth, Color FrameColor, double GridWidth, Color GridColor)
        {
            this.FrameWidth = FrameWidth;
            this.FrameColor = FrameColor;
            this.GridWidth = GridWidth;
            this.GridColor = GridColor;
        }
    }
}
