// Stand-in for the PdfFileWriter library: paper sizes of a document.
namespace PdfFileWriter
{
    public enum PaperType
    {
        A3,
    }
}
