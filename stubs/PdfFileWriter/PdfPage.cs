// Stand-in for the PdfFileWriter library: a page of the document.
using PdfSharp.Drawing;

namespace PdfFileWriter
{
    public class PdfPage
    {
        public PdfPage(PdfDocument Document)
        {
            this.Document = Document;
            Page = Document.Document.AddPage();
            Page.Width = XUnit.FromPoint(Document.PageWidthPoints);
            Page.Height = XUnit.FromPoint(Document.PageHeightPoints);
        }

        internal PdfDocument Document { get; }

        internal PdfSharp.Pdf.PdfPage Page { get; }
    }
}
