// Stand-in for the PdfFileWriter library: a header or row cell of a table: its value and style.
namespace PdfFileWriter
{
    public class PdfTableCell
    {
        public PdfTableStyle Style { get; set; }

        public object Value { get; set; }
    }
}
