// Stand-in for the PdfFileWriter library: horizontal placement of text at its position.
namespace PdfFileWriter
{
    public enum TextJustify
    {
        Left,
        Center,
        Right,
    }
}
