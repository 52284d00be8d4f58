// Stand-in for the PdfFileWriter library: how text is drawn.
namespace PdfFileWriter
{
    public enum DrawStyle
    {
        Normal,
    }
}
