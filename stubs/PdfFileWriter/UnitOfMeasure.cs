// Stand-in for the PdfFileWriter library: the unit of all sizes and positions of a document.
namespace PdfFileWriter
{
    public enum UnitOfMeasure
    {
        cm,
    }
}
