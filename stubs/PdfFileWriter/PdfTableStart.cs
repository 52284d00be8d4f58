// Stand-in for the PdfFileWriter library: raised when a table starts on a page, with the top of the table there.
namespace PdfFileWriter
{
    public delegate void PdfTableStart(PdfTable Table, double TableStartPos);
}
