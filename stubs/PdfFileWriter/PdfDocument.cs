// Stand-in for the PdfFileWriter library: the document: pages of one paper size, written to its file by CreateFile.
using System.Collections.Generic;

namespace PdfFileWriter
{
    public class PdfDocument
    {
        private readonly List<PdfContents> contents = new List<PdfContents>();

        public PdfDocument(PaperType Paper, bool Landscape, UnitOfMeasure UnitOfMeasure, string FileName)
        {
            // A3 is 297 x 420 mm; the scale turns the unit of measure into points (1/72 inch).
            double width = 297 / 25.4 * 72, height = 420 / 25.4 * 72;
            PageWidthPoints = Landscape ? height : width;
            PageHeightPoints = Landscape ? width : height;
            ScaleFactor = 72 / 2.54;
            this.FileName = FileName;
            Document = new PdfSharp.Pdf.PdfDocument();
            // Under Mono PDFsharp's compressed streams get a wrong zlib checksum, so none is compressed.
            Document.Options.CompressContentStreams = false;
            Document.Options.NoCompression = true;
        }

        internal void AddContents(PdfContents Contents)
        {
            contents.Add(Contents);
        }

        public void CreateFile()
        {
            foreach (PdfContents page in contents)
            {
                page.Graphics.Dispose();
            }
            contents.Clear();
            Document.Save(FileName);
        }

        public bool Debug { get; set; }

        internal PdfSharp.Pdf.PdfDocument Document { get; }

        internal string FileName { get; }

        internal double PageHeightPoints { get; }

        internal double PageWidthPoints { get; }

        internal double ScaleFactor { get; }
    }
}
